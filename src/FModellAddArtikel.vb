' Edits the list of articles assigned to one tariff (m_TarifID) and shows the prices of the
' selected article. The upper grid dgArtikel is built column by column in LoadStruktur and filled
' by loadDaten from a SQL query; its combo columns depend on lookup tables that must be loaded
' first. Cell edits only change the bound DataTable, and speichern turns each Modified row into an
' UPDATE keyed by tariff, article and original position number. Adding and deleting an article row
' write to the database at once and then refresh the grid. The lower grid dgPreise is reloaded by
' LoadPreiseZuArtikel whenever the article row or a filter checkbox changes.
Imports TORTERIO.LR.OO.Secure
Imports TORTERIO.BLL
Imports TORTERIO.XMLStructure

Imports TORTERIO.RKVView.CommonUIControls

Imports TORTERIO
Public Class FModellAddArtikel
    ''' <summary>
    ''' Raised by the form itself after saving, adding, deleting and when closing, so the host can
    ''' react to each database write.
    ''' </summary>
    Public Event CloseForm As EventHandler
    ''' <summary>
    ''' Tariff whose article rows are edited; every query and UPDATE/DELETE here filters on it.
    ''' </summary>
    Private m_TarifID As Integer
    Private m_datasource As TORTERIODataSource
    ''' <summary>
    ''' Table from the last loadDaten call; speichern reads the row states of this table, and each
    ''' reload replaces it.
    ''' </summary>
    Private m_dt As DataTable
    ''' <summary>
    ''' Article group; limits the combo lists and the selection dialog to articles of this group.
    ''' </summary>
    Private m_grpid As Integer
    ''' <summary>
    ''' Only its AllowWrite is read: it gates the buttons, the save buttons after edits, and
    ''' deleting rows.
    ''' </summary>
    Dim m_secPolicy As DRARALIOSecurityPolicy
    ''' <summary>
    ''' Only GroupLevel is read, once, when LoadStruktur decides whether to add the summation image
    ''' column.
    ''' </summary>
    Dim m_secPolicyArtikelaufsummierung As DRARALIOSecurityPolicy
    ''' <summary>
    ''' Ids of group articles assigned to this tariff, collected by loadCombo and never cleared;
    ''' loadDaten uses it to blank vartikel values that the takeover combo could not display.
    ''' </summary>
    Dim m_listArtikelIDS As New List(Of Integer)

    Public Sub New(ByVal ds As TORTERIODataSource, ByVal id As Integer, ByVal grpid As Integer)
        MyBase.New()
        InitializeComponent()
        ' Für die Anzeige von Tooltip- und Quickhelp-Informationen  
        ' dgArtikel als DataGridView registrieren
        Tools.DataGridViewServiceProvider.Register(Me.dgArtikel)
        Me.m_datasource = ds
        Me.m_TarifID = id
        Me.m_grpid = grpid
        ' Only the columns LoadStruktur adds are shown; the query fields without a column stay
        ' hidden.
        Me.dgArtikel.AutoGenerateColumns = False

        ' Rechte Abfrage
        Me.m_secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicy("Energiemanagement")

        ' Both policies are read once here, so rights changed later take effect only in a new form
        ' instance.
        Me.m_secPolicyArtikelaufsummierung = DRARALIOSecurityProvider.GetInheritedSecPolicy("EnergiemanagementArtikelaufsummierung")
    End Sub

    Private Sub FModellAddArtikel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The order matters: LoadStruktur runs loadCombo, which fills m_listArtikelIDS before
        ' loadDaten checks vartikel against it, and the price columns must exist before prices are
        ' bound.
        Try
            ' Struktur laden
            LoadStruktur()
            loadDaten()
            LoadStrukturPreise()
            ' cbAdd lists every article of the group, not only those already on the tariff, so any
            ' group article can be added.
            Dim dt As DataTable = loadComboAlle()
            cbAdd.ValueMember = "artikel_id"
            cbAdd.DisplayMember = "kurzname"
            cbAdd.DataSource = dt
            Berechtigung()
            ' Berechtigung enables the save buttons by right, and they are then switched off so
            ' that only a later cell change (CellValueChanged) enables them again.
            Me.cmdSave.Enabled = False
            Me.cmdAbschliessen.Enabled = False
            EMMain.AnpassungHoeheFormular(dgArtikel, Me)
            ' Loads the prices for the first selected row so the lower grid is not empty on open.
            If (Me.dgArtikel.Rows.Count > 0) Then
                Dim dvrow As DataRowView = CType(Me.dgArtikel.SelectedRows(0).DataBoundItem, DataRowView)
                LoadPreiseZuArtikel(CInt(dvrow("artikel_id")))
            End If
            ' These two handlers are attached only after the first load, so their CheckedChanged
            ' events do not reload prices before the grid is filled; chkShowAllePreise is wired
            ' with Handles instead.
            AddHandler Me.chkFilterTarif.CheckedChanged, AddressOf Me.chkFilterTarif_CheckedChanged
            AddHandler Me.chkFilterNurGueltige.CheckedChanged, AddressOf Me.chkFilterNurGueltige_CheckedChanged
        Catch ex As Exception
            LogHandler.ShowError(GetType(FModellAddArtikel), "Fehler beim Laden des Formular " + vbNewLine + ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Maps the single write right onto all editing buttons; the factor lookup button is hidden
    ''' instead of disabled.
    ''' </summary>
    Private Sub Berechtigung()
        'Rechte setzen
        Try
            Me.cmdSave.Enabled = m_secPolicy.AllowWrite
            Me.cmdAbschliessen.Enabled = m_secPolicy.AllowWrite
            Me.cmdAdd.Enabled = m_secPolicy.AllowWrite
            Me.cmdMengenPreisfaktor.Visible = m_secPolicy.AllowWrite
            Me.cmdAddArtikel.Enabled = m_secPolicy.AllowWrite
            Me.cmdAddPreis.Enabled = m_secPolicy.AllowWrite
        Catch ex As Exception
            MsgBox("Fehler bei der Berechtigung. " & ex.Message)
        End Try
    End Sub

    Private Sub LoadStruktur()

        Try
            ' Clearing the columns lets cmdAdd_Click call this again to rebuild the takeover combo
            ' with the newly added article.
            Me.dgArtikel.Columns.Clear()

            Me.dgArtikel.Columns.Add("colPosnr", "Pos Nr")
            Me.dgArtikel.Columns("colPosnr").DataPropertyName = "posnr"
            Me.dgArtikel.Columns("colPosnr").Width = 35

            Me.dgArtikel.Columns.Add("colKurname", "Artikelcode")
            Me.dgArtikel.Columns("colKurname").DataPropertyName = "kurzname"
            Me.dgArtikel.Columns("colKurname").Width = 100
            Me.dgArtikel.Columns("colKurname").ReadOnly = True

            ' Clicking this link cell opens the article editor in dgArtikel_CellContentClick.
            Dim Bezeichnung As New TORTERIO_LinkColumn()
            Bezeichnung.Name = "colBezeichnung"
            Bezeichnung.HeaderText = "Artikelbezeichnung"
            Bezeichnung.DataPropertyName = "name"
            Bezeichnung.Width = 180
            Bezeichnung.ReadOnly = True
            Me.dgArtikel.Columns.Add(Bezeichnung)
            ' Besides returning the list, loadCombo records each id in m_listArtikelIDS.
            Dim dt As DataTable = loadCombo()


            Dim CbUebernahme As New DataGridViewComboBoxColumn
            CbUebernahme.Name = "colUebernahme"
            CbUebernahme.HeaderText = "Mengen von Artikeln übernehmen"
            CbUebernahme.DisplayMember = "kurzname"
            CbUebernahme.ValueMember = "artikel_id"
            ' Placeholder entry with id -1 at the top of the list; speichern turns -1 back into 0
            ' before writing.
            Dim dr As DataRow = dt.NewRow
            dr("Artikel_id") = -1
            dr("kurzname") = "Bitte wählen"
            dt.Rows.InsertAt(dr, 0)
            CbUebernahme.DataSource = dt

            ' Bound to vartikel, which loadDaten delivers as NULL for 0 and for ids not in this
            ' list, because a combo cell holding a value missing from its data source raises the
            ' grid's DataError.
            CbUebernahme.DataPropertyName = "vartikel"
            CbUebernahme.Width = "180"
            Me.dgArtikel.Columns.Add(CbUebernahme)

            Dim cbVerbrauchsmenge As New DataGridViewComboBoxColumn
            cbVerbrauchsmenge.Name = "colVerbrauchsmenge"
            cbVerbrauchsmenge.HeaderText = "Verbrauchs menge"
            ' The items must match the exact strings 'Ja'/'Nein' that the SELECT produces and that
            ' speichern compares against.
            cbVerbrauchsmenge.Items.Add("Ja")
            cbVerbrauchsmenge.Items.Add("Nein")
            cbVerbrauchsmenge.Width = "80"
            cbVerbrauchsmenge.DataPropertyName = "vmenge"
            Me.dgArtikel.Columns.Add(cbVerbrauchsmenge)

            Dim cbLeistungsmenge As New DataGridViewComboBoxColumn
            cbLeistungsmenge.Name = "colLeistungsmenge"
            cbLeistungsmenge.HeaderText = "Leistungs menge"
            cbLeistungsmenge.Items.Add("Ja")
            cbLeistungsmenge.Items.Add("Nein")
            cbLeistungsmenge.Width = "80"
            cbLeistungsmenge.DataPropertyName = "lstmenge"
            Me.dgArtikel.Columns.Add(cbLeistungsmenge)


            Me.dgArtikel.Columns.Add("colArt", "Artikel code")
            Me.dgArtikel.Columns("colArt").DataPropertyName = "art"
            Me.dgArtikel.Columns("colArt").ReadOnly = True
            Me.dgArtikel.Columns("colArt").Width = 40
            dt = loadCombo()

            ' The lookup stores the factor as text with a decimal comma; replacing it with a point
            ' and converting to float makes the ValueMember match the float mefaktor from
            ' loadDaten, e.g. short '1,5' becomes 1.5.
            Dim sql As String = "select   long, convert(float,replace(short,',','.')) as short from t_em_lookup where type='MEFAKTOR'"
            dt = m_datasource.RunQuery(sql)

            Dim cbMenge As New DataGridViewComboBoxColumn
            cbMenge.Name = "colMenge"
            cbMenge.HeaderText = "Zusätzlicher Mengen/Preis Faktor"
            cbMenge.DisplayMember = "long"
            cbMenge.DataPropertyName = "mefaktor"
            cbMenge.ValueMember = "short"
            cbMenge.Width = "100"
            cbMenge.DataSource = dt

            Me.dgArtikel.Columns.Add(cbMenge)

            ' Wenn Zugriffsrechte dann wird die Spalte "colArtikelaufsummierung" eingefügt
            If m_secPolicyArtikelaufsummierung.GroupLevel < 9999 Then
                BLL.FMCommon.AddImageColumnToDG(Me.dgArtikel, "colArtikelaufsummierung", My.Resources.verschieben, 35, Nothing)
                ' Tag set here and not below, because the column is conditional.
                Me.dgArtikel.Columns("colArtikelaufsummierung").Tag = 4
            End If

            ' The Tag assignments below rely on this helper adding a column named colDelete.
            BLL.FMCommon.AddDeleteColumnToDG(Me.dgArtikel)

            ' Hidden key columns: colArtikelID is read by CellContentClick to know which article a
            ' click refers to.
            Me.dgArtikel.Columns.Add("colArtikelID", "")
            Me.dgArtikel.Columns("colArtikelID").DataPropertyName = "artikel_id"
            Me.dgArtikel.Columns("colArtikelID").Visible = False

            Me.dgArtikel.Columns.Add("colTarifID", "")
            Me.dgArtikel.Columns("colTarifID").DataPropertyName = "tarif_id"
            Me.dgArtikel.Columns("colTarifID").Visible = False

            Me.dgArtikel.Columns.Add("colVartikel", "Vartikel")
            Me.dgArtikel.Columns("colVartikel").DataPropertyName = "vartikel"
            Me.dgArtikel.Columns("colVartikel").Visible = False

            ' gibt den Spalten ihre Rechte
            dgArtikel.Columns("colPosnr").Tag = 4
            dgArtikel.Columns("colKurname").Tag = 10
            dgArtikel.Columns("colBezeichnung").Tag = 23
            dgArtikel.Columns("colUebernahme").Tag = 23
            dgArtikel.Columns("colVerbrauchsmenge").Tag = 7
            dgArtikel.Columns("colLeistungsmenge").Tag = 7
            dgArtikel.Columns("colArt").Tag = 6
            dgArtikel.Columns("colMenge").Tag = 9
            dgArtikel.Columns("colDelete").Tag = 2

        Catch ex As Exception
            MsgBox("Fehler beim Laden der Struktur. " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Fills dgArtikel with the tariff's article rows ordered by posnr and sets the header text.
    ''' </summary>
    Private Sub loadDaten()

        Try
            Dim sql As String = ""
            ' The CASE expressions turn vmenge and lstmenge into 'Ja' for 1 and 'Nein' for any
            ' other value, e.g. 0 or 2 both show 'Nein', and map 0 in vartikel and mefaktor to
            ' NULL so the combos show blank.
            sql = sql & "SELECT t_em_tarif.bezeichnung,posnr ,t_em_artikel.kurzname,t_em_artikel.name,case when vmenge = 1  " & vbNewLine
            sql = sql & "then 'Ja' else 'Nein' end  as vmenge,case when lstmenge = 1 then 'Ja' else 'Nein' end  as lstmenge" & vbNewLine
            sql = sql & ",t_em_artikel.art,case when vartikel = 0 then Null else vartikel end as " & vbNewLine
            sql = sql & "vartikel,case when mefaktor = 0 then NULL else convert(float,mefaktor) end as " & vbNewLine
            sql = sql & "mefaktor,t_em_artikel.artikel_id,t_em_tarif_artikel.tarif_id" & vbTab & vbNewLine
            ' cntZugewiesene counts the summation entries per article and tariff;
            ' dgArtikel_CellFormatting uses it to pick the blue icon.
            sql = sql & ",(select count(aufsum.autoid) from T_EM_ARTIKELAUFSUMMIERUNGEN aufsum where aufsum.ArtikelRefID=T_EM_ARTIKEL.ARTIKEL_ID and aufsum.TarifRefID=t_em_tarif_artikel.tarif_id) as cntZugewiesene" & vbNewLine
            sql = sql & "FROM T_EM_TARIF_ARTIKEL " & vbNewLine
            sql = sql & "inner join t_em_artikel on t_em_tarif_artikel.artikel_id = t_em_artikel.artikel_id " & vbNewLine
            sql = sql & "left join t_em_tarif on t_em_tarif.tarif_id = t_em_tarif_artikel.tarif_id" & vbNewLine
            sql = sql & " WHERE t_em_tarif_artikel.tarif_id=" & m_TarifID & " ORDER BY POSNR"

            Dim dt As DataTable = m_datasource.RunQuery(sql)

            ' Fehlerbereinigung von defekten Datensätze
            For Each dr As DataRow In dt.Rows
                If Not IsDBNull(dr("vartikel")) Then
                    If Not m_listArtikelIDS.Contains(CInt(dr("vartikel"))) Then
                        dr("vartikel") = System.DBNull.Value
                    End If
                End If
            Next

            m_dt = dt

            Tools.DataGridViewServiceProvider.Fill(Me.dgArtikel, m_dt)

            ' An empty tariff leaves the header text unchanged, since the tariff name comes from
            ' the first row.
            If Not (dt.Rows.Count = 0) Then
                Dim dvrow As DataRow = dt.Rows(0)
                lbueberschrift.Text = "Tarifwartung - Artikel bearbeiten" & " (" & dvrow("bezeichnung").ToString & ")"
            End If
        Catch ex As Exception
            LogHandler.ShowError(GetType(FModellAddArtikel), "Fehler beim Laden der Daten " + vbNewLine + ex.Message, ex)
        End Try

    End Sub
    ''' <summary>
    ''' Articles of the group that are assigned to this tariff, shown as "kurzname - name"; feeds
    ''' the takeover combo column and the id list.
    ''' </summary>
    Private Function loadCombo() As DataTable
        Try
            Dim sql = "SELECT T_EM_ARTIKEL.artikel_id , kurzname + ' - ' + name as kurzname FROM T_EM_ARTIKEL inner join t_em_tarif_artikel on t_em_artikel.artikel_id = t_em_tarif_artikel.artikel_id where gruppe=" & m_grpid & " and tarif_id =" & m_TarifID & " order by kurzname "
            Dim dt As DataTable = m_datasource.RunQuery(sql)
            For Each dr As DataRow In dt.Rows
                ' Contains keeps the id list free of duplicates across repeated calls.
                If Not m_listArtikelIDS.Contains(CInt(dr("artikel_id"))) Then
                    m_listArtikelIDS.Add(CInt(dr("artikel_id")))
                End If
            Next

            Return dt
        Catch ex As Exception
            ' On a failed query the caller receives Nothing, so LoadStruktur's dt.NewRow throws
            ' and ends in its own catch.
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' All articles of the group regardless of tariff, for the cbAdd picker; Nothing on a failed
    ''' query.
    ''' </summary>
    Private Function loadComboAlle() As DataTable
        Try
            Dim sql = "SELECT  artikel_id,kurzname + ' - ' + name as kurzname FROM T_EM_ARTIKEL  where gruppe=" & m_grpid & " order by kurzname "
            Dim dt As DataTable = m_datasource.RunQuery(sql)
            ' Combobox füllen


            Return dt

        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' CloseForm is raised whether or not speichern succeeded, and the window itself stays open.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        speichern()
        RaiseEvent CloseForm(Me, Nothing)
    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Try
            ' cmdSave is enabled only after a cell change with write rights, so the prompt appears
            ' only for pending edits. The window closes unless a requested save fails.
            If Me.cmdSave.Enabled = True Then
                If MsgBox("Änderungen wurden noch nicht gespeichert" & vbNewLine & "Wollen Sie Speichern und schließen?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    If Not speichern() Then Exit Sub
                End If
            End If
            RaiseEvent CloseForm(Me, Nothing)
            Me.Close()
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FModellAddArtikel), "Fehler " + ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Appends the article chosen in cbAdd to the tariff directly in the database and rebuilds the
    ''' grid.
    ''' </summary>
    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click


        Try


            ' The new position is the highest existing posnr plus 10, or 10 for an empty tariff;
            ' e.g. max 30 gives 40.
            Dim sqlPos = "select max(posnr) as maxposnr from t_em_tarif_artikel where tarif_id =" & m_TarifID
            Dim dr As DataRow = m_datasource.RunQuery(sqlPos).Rows(0)
            Dim posnr As Integer

            If IsDBNull(dr("maxposnr")) Then
                posnr = 10
            Else
                posnr = dr("maxposnr") + 10
            End If

            If m_datasource.OpenConnection Then
                Dim sqlcmd As System.Data.Common.DbCommand

                sqlcmd = m_datasource.Connection.CreateCommand
                ' New rows start with factor 1, no consumption flag and no takeover article;
                ' lstmenge is not supplied and takes whatever the table provides.
                Dim sql = "insert into t_em_tarif_artikel(artikel_id,posnr,tarif_id,mefaktor,vmenge,vartikel) values('" & cbAdd.SelectedValue & "'," & posnr & "," & m_TarifID & ",1,0,0) "
                sqlcmd.CommandText = sql
                sqlcmd.ExecuteNonQuery()
                sqlcmd.Dispose()

                m_datasource.CloseConnection()

                ' Unbinding first means the old table is not displayed while the columns are
                ' cleared and rebuilt.
                dgArtikel.DataSource = Nothing

                ' Rebuilding the columns refreshes the takeover combo, which now has to include
                ' the added article; reloading the data replaces m_dt, so unsaved grid edits are
                ' dropped with it.
                LoadStruktur()
                loadDaten()
                EMMain.AnpassungHoeheFormular(dgArtikel, Me)

                RaiseEvent CloseForm(Me, Nothing)
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Speichern.", MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Closes only when speichern reports success; on failure the window stays open with its edits.
    ''' </summary>
    Private Sub cmdAbschliessen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAbschliessen.Click
        If speichern() Then
            RaiseEvent CloseForm(Me, Nothing)
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Writes the pending row edits; returns True on success and False when a duplicate posnr is
    ''' found or a write throws.
    ''' </summary>
    Private Function speichern() As Boolean
        Try
            Dim mefaktor As Double = 0
            Dim vmenge As Integer
            Dim lstmenge As Integer
            Dim vartikel As Integer = 0
            Dim PosnrList As New List(Of Integer)
            Dim _TestOK As Boolean = True

            ' in datagrid Posnr auf Duplikate prüfen
            Dim dt1 As DataTable = CType(dgArtikel.DataSource, DataTable)
            For Each dr1 As DataRow In dt1.Rows
                If dr1.RowState = DataRowState.Deleted Then Continue For
                If Not (PosnrList.Contains(dr1("posnr"))) Then
                    PosnrList.Add(dr1("posnr"))
                Else
                    _TestOK = False
                End If
            Next

            If Not (_TestOK) Then
                MsgBox("Speicherung nicht erfolgt(Posnr. doppelt).", MsgBoxStyle.Exclamation)
                Return False
            Else


                ' Only rows in state Modified are written; added or deleted rows are handled by
                ' cmdAdd_Click and the delete column directly.
                For Each dr As DataRow In Me.m_dt.Rows

                    Select Case dr.RowState
                        Case DataRowState.Modified
                            ' The combo only offers 'Ja' and 'Nein', the same strings the SELECT
                            ' produced.
                            If dr("vmenge") = "Ja" Then
                                vmenge = 1
                            ElseIf dr("vmenge") = "Nein" Then
                                vmenge = 0
                            End If

                            If dr("lstmenge") = "Ja" Then
                                lstmenge = 1
                            ElseIf dr("lstmenge") = "Nein" Then
                                lstmenge = 0
                            End If

                            If Not IsDBNull(dr("mefaktor")) Then
                                ' The point is replaced by a comma before CDbl, which parses by
                                ' the current culture; with a comma-decimal culture 1.5 becomes
                                ' "1,5" and parses back to 1.5, and the Replace below turns it
                                ' into "1.5" for the SQL text.
                                mefaktor = CDbl(dr("mefaktor").ToString.Replace(".", ","))
                            Else
                                mefaktor = 0
                            End If

                            If Not IsDBNull(dr("vartikel")) Then
                                ' The placeholder -1 and NULL are both stored as 0, the value
                                ' loadDaten shows as blank.
                                If dr("vartikel") <> "-1" Then
                                    vartikel = dr("vartikel")
                                Else
                                    vartikel = 0
                                End If
                            Else
                                vartikel = 0
                            End If
                            Dim sqlCmd As String = "update T_EM_TARIF_ARTIKEL set posnr=" & dr("posnr") & _
                            ",vartikel=" & vartikel & ",mefaktor=" & mefaktor.ToString.Replace(",", ".") & _
                            ", vmenge=" & vmenge & vbNewLine

                            sqlCmd = sqlCmd + ",lstmenge=" & lstmenge & vbNewLine

                            ' Stark gefährdet, wenn die Klammer (Key) von Ihrer Reihenfolge verändert wird, ist der gesammet Statament falsch
                            ' Key für die Klammer  Tarif_ID, Artikel_ID, Posnr,
                            ' neu sortiert
                            sqlCmd = sqlCmd & " where " & _
                                                "tarif_id =" & dr("tarif_id") & _
                                                " and artikel_Id=" & dr("artikel_id") & _
                                                " and posnr=" & dr("posnr", System.Data.DataRowVersion.Original) & vbNewLine
                            m_datasource.ExcecuteNonQuery(sqlCmd)
                    End Select
                Next

                ' The tariff gets the current user and time as change stamp on every successful
                ' save, even when no row was modified.
                Dim manTarif As New InsertUpateManager(m_datasource, "T_EM_TARIF")
                manTarif.AddDataParameter("chuid", DRARALIOSecurityProvider.CurrentUser.ID)
                manTarif.AddDataParameter("chdat", Now)
                manTarif.AddWhereParameter("tarif_id", Me.m_TarifID)
                manTarif.PerformUpdate()

                Me.cmdSave.Enabled = False
                Me.cmdAbschliessen.Enabled = False
                ' AcceptChanges on the grid's table resets the row states, so the same rows are
                ' not sent again and their current posnr becomes the original for later saves and
                ' deletes.
                dt1.AcceptChanges()
                Return True
            End If
        Catch ex As Exception
            ' Rows already updated before an exception stay written; the method then reports
            ' False.
            MsgBox("Fehler beim Update" & ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Header clicks have index -1 and are ignored; the row's article id and posnr are read before
    ''' the clicked column is checked.
    ''' </summary>
    Private Sub dgArtikel_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgArtikel.CellContentClick
        Try
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
                Dim dgrow As DataGridViewRow = Me.dgArtikel.Rows(e.RowIndex)
                Dim artikelid As Integer = CInt(dgrow.Cells("colArtikelID").Value)
                Dim posnr As Integer = CInt(dgrow.Cells("colposnr").Value)

                If Me.dgArtikel.Columns(e.ColumnIndex).Name = "colDelete" Then
                    If m_secPolicy.AllowWrite Then
                        If MsgBox("Wollen Sie den Artikel wirklich löschen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                            Dim drv As DataRowView = TryCast(dgrow.DataBoundItem, DataRowView)
                            ' An edited but unsaved posnr differs from the database value, so the
                            ' original version is used for the DELETE; e.g. 20 shown as 25 still
                            ' deletes posnr=20.
                            If drv IsNot Nothing AndAlso drv.Row.HasVersion(DataRowVersion.Original) Then
                                posnr = CInt(drv.Row("posnr", DataRowVersion.Original))
                            End If

                            Dim sqlCmd As String = "delete from t_em_tarif_artikel where tarif_id=" & m_TarifID & " and artikel_id =" & artikelid & " and posnr=" & posnr

                            m_datasource.ExcecuteNonQuery(sqlCmd)
                            ' Removing the bound grid row also removes the row from the bound
                            ' table, so the save buttons are then recomputed from whether m_dt
                            ' still holds Modified rows.
                            Me.dgArtikel.Rows.Remove(dgrow)

                            EMMain.AnpassungHoeheFormular(dgArtikel, Me)

                            Dim pending As Boolean = m_secPolicy.AllowWrite AndAlso m_dt IsNot Nothing AndAlso m_dt.GetChanges(DataRowState.Modified) IsNot Nothing
                            Me.cmdSave.Enabled = pending
                            Me.cmdAbschliessen.Enabled = pending
                            RaiseEvent CloseForm(Me, Nothing)
                        End If
                    End If
                ElseIf Me.dgArtikel.Columns(e.ColumnIndex).Name = "colBezeichnung" Then

                    ' The article editor is modal and the grid is not reloaded afterwards, so
                    ' changed names show only after the next reload.
                    Dim fArtikel As New FArtikelEdit(Me.m_datasource, artikelid, Me.m_grpid)
                    fArtikel.Icon = ucStammdaten.GetPlugInIcon()
                    fArtikel.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
                    fArtikel.StartPosition = FormStartPosition.CenterParent
                    fArtikel.ShowDialog()
                    fArtikel.Dispose()

                ElseIf Me.dgArtikel.Columns(e.ColumnIndex).Name = "colArtikelaufsummierung" Then
                    ' Summation entries are edited in a modal dialog for this tariff and article.
                    Dim f As New FArtikelaufsummierung(Me.m_datasource, m_TarifID, artikelid)
                    f.StartPosition = FormStartPosition.CenterParent
                    f.ShowDialog()
                End If
            End If
        Catch ex As Exception
            LogHandler.ShowError(GetType(FModellAddArtikel), "Fehler " + vbNewLine + ex.Message, ex)
        End Try
    End Sub

    Private Sub dgArtikel_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgArtikel.CellValueChanged
        ' Any cell change enables saving for users with write rights; without them the buttons
        ' stay off.
        If m_secPolicy.AllowWrite Then
            Me.cmdSave.Enabled = True
            Me.cmdAbschliessen.Enabled = True
        End If
    End Sub

    Private Sub dgArtikel_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgArtikel.CellValidating
        Try
            ' Only posnr is validated: text that is not numeric or a value of 0 or below, e.g.
            ' "abc" or "0", cancels and keeps the cell in edit mode.
            If Me.dgArtikel.Columns(e.ColumnIndex).Name = "colPosnr" Then
                If (Not IsNumeric(e.FormattedValue)) OrElse e.FormattedValue <= 0 Then
                    e.Cancel = True
                    MsgBox("Posnr. muss eine Zahl sein.")
                End If
            End If
        Catch ex As Exception
            MsgBox("Fehler" & ex.Message)
        End Try
    End Sub

    Private Sub dgArtikel_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgArtikel.Resize
        Try
            ' Resize errors are swallowed so resizing never shows a message.
            EMMain.DGBreiteResize(Me.dgArtikel, MyBase.Width)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub dgArtikel_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles dgArtikel.CellFormatting
        ' Rows with at least one summation entry show the blue icon; others keep the column's
        ' default image.
        If Me.dgArtikel.Columns(e.ColumnIndex).Name = "colArtikelaufsummierung" Then
            Dim row As System.Windows.Forms.DataGridViewRow = Me.dgArtikel.Rows(e.RowIndex)
            Dim dv As DataRowView = CType(row.DataBoundItem, DataRowView)
            If dv("cntZugewiesene") > 0 Then
                e.Value = My.Resources.verschieben_blue
            End If

        End If
    End Sub

    ''' <summary>
    ''' Lets the user pick an article from a filterable dialog and puts its id into cbAdd; adding
    ''' still requires cmdAdd.
    ''' </summary>
    Private Sub cmdAuswahl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAuswahl.Click
        Dim SQL As String = "select *,kurzname + ' - ' + name as artikelname from t_em_artikel where gruppe= " & m_grpid & vbNewLine

        SQL = SQL & "order by kurzname"

        Dim tableSpalten As New dtSpalten
        tableSpalten.AddNeueSpalte("colBereich", "Bereich", "bereich", 100, DataGridViewAutoSizeColumnMode.None)
        tableSpalten.AddNeueSpalte("colArtikel", "Artikel", "artikelname", 120, DataGridViewAutoSizeColumnMode.Fill)
        tableSpalten.AddNeueSpalte("colArt", "Art", "art", 30, DataGridViewAutoSizeColumnMode.None)

        Dim fAuswahl As New FAuswahl(Me.m_datasource, "Artikelauswahl", ucStammdaten.GetPlugInIcon(), "Artikelauswahl", SQL, tableSpalten, "artikel_id")

        ' Bereich eingefügt zum Filtern der Artikel

        Dim dtLookup As DataTable = Dblayer.GetLookupwerte(Me.m_datasource, ModeEnum.TarifArikel)
        ' A blank "Bitte wählen" entry is added to the Bereich filter list before it is handed to
        ' the dialog.
        FMCommon.InsertLeerzeileToDatatable(dtLookup, "short", "long", "Bitte wählen")
        fAuswahl.dtFilter1 = dtLookup
        fAuswahl.dtFilter1DisplayMember = "long"
        fAuswahl.dtFilter1ValueMember = "short"
        fAuswahl.Filter1Label = "Bereich"

        fAuswahl.ShowDialog()
        Me.cbAdd.SelectedValue = fAuswahl.AuswahlID
    End Sub

    ''' <summary>
    ''' Opens the editor for the MEFAKTOR lookup; loadDaten then refreshes the rows, while the
    ''' colMenge list itself is built in LoadStruktur.
    ''' </summary>
    Private Sub cmdMengenPreisfaktor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMengenPreisfaktor.Click
        Try
            FArtikelEdit.LoadLookup(New LookupBearbeiten(Me.m_datasource, "MEFAKTOR"))
            loadDaten()
        Catch ex As Exception
            LogHandler.ShowError(GetType(FModellAddArtikel), "Fehler " + ex.Message, ex)
        End Try

    End Sub

    Private Sub dgArtikel_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgArtikel.CellClick
        ' Preise zu dem Artikel laden
        Try
            ' Any click, including header cells, reloads prices for the current row; a missing
            ' current row throws and is reported.
            Dim dvRow As DataRowView = CType(Me.dgArtikel.CurrentRow.DataBoundItem, DataRowView)
            LoadPreiseZuArtikel(CInt(dvRow("Artikel_ID")))

        Catch ex As Exception
            LogHandler.ShowError(GetType(FModellAddArtikel), " " + vbNewLine + ex.Message, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the read-only price columns plus edit and delete columns; dgPreise_CellContentClick
    ''' relies on their names colEdit and colDelete.
    ''' </summary>
    Private Sub LoadStrukturPreise()
        Try
            Me.dgPreise.AutoGenerateColumns = False
            FMCommon.AddTextboxColumnToDG(Me.dgPreise, "colArtikelBereich", "Artikelbereich", "artbereich", 10, 100, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            FMCommon.AddTextboxColumnToDG(Me.dgPreise, "colAritkelKurz", "Artikelkurzbez.", "artkurz", 10, 100, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            FMCommon.AddTextboxColumnToDG(Me.dgPreise, "colAritkel", "Artikel", "artikelname", 10, 100, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            FMCommon.AddTextboxColumnToDG(Me.dgPreise, "colTarif", "Tarif", "tarifname", 10, 100, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            FMCommon.AddTextboxColumnToDG(Me.dgPreise, "colVersorger", "Versorger", "versorgername", 10, 100, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            FMCommon.AddTextboxColumnToDG(Me.dgPreise, "colZaehler", "Zähler", "zaehlername", 10, 100, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            FMCommon.AddTextboxColumnToDG(Me.dgPreise, "colZeitVon", "gülig ab", "zeit_von", 10, 100, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            FMCommon.AddTextboxColumnToDG(Me.dgPreise, "colZeitBis", "gültig bis", "zeit_bis", 10, 100, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            FMCommon.AddTextboxColumnToDG(Me.dgPreise, "colPreis", "Preis", "preis", 10, 100, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            FMCommon.AddEditColumnToDG(Me.dgPreise)
            FMCommon.AddDeleteColumnToDG(Me.dgPreise)
        Catch ex As Exception
            LogHandler.ShowError(GetType(FModellAddArtikel), "Fehler beim Laden der Struktur " + vbNewLine + ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The three checkboxes are passed as filters (valid only, this tariff only, all prices), and
    ''' the result replaces the price grid's data.
    ''' </summary>
    Private Sub LoadPreiseZuArtikel(ByVal ArtikelID As Integer)
        Try
            Dim dt As DataTable = Dblayer.GetPreiseToArtikel(Me.m_datasource, Me.m_TarifID, ArtikelID, chkFilterNurGueltige.Checked, chkFilterTarif.Checked, Me.chkShowAllePreise.Checked)
            Me.dgPreise.DataSource = dt
        Catch ex As Exception
            LogHandler.ShowError(GetType(FModellAddArtikel), "Fehler beim Laden der Preise zu einem Artikel " + vbNewLine + ex.Message, ex)
        End Try
    End Sub

    Private Sub dgPreise_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgPreise.CellContentClick
        Try
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
                Dim dvRow As DataRowView = CType(Me.dgPreise.Rows(e.RowIndex).DataBoundItem, DataRowView)
                If Me.dgPreise.Columns(e.ColumnIndex).Name = "colEdit" Then
                    ' The price editor works on preis_id; prices are reloaded only when it returns
                    ' OK.
                    Dim fArtikelPreis As New FArtikelPreisEdit(Me.m_datasource, CInt(dvRow("preis_id")), m_grpid, StatusEnum.edit, 0)
                    fArtikelPreis.Icon = ucStammdaten.GetPlugInIcon()
                    fArtikelPreis.StartPosition = FormStartPosition.CenterParent
                    If fArtikelPreis.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        LoadPreiseZuArtikel(CInt(dvRow("Artikel_id")))
                    End If
                ElseIf Me.dgPreise.Columns(e.ColumnIndex).Name = "colDelete" Then
                    If MsgBox("Wollen Sie den Preis wirklich löschen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        ' The list is reloaded only when the delete helper reports success.
                        If ucStammdaten.DeleteArtikelPreis(Me.m_datasource, CInt(dvRow("preis_Id"))) Then
                            LoadPreiseZuArtikel(CInt(dvRow("Artikel_id")))
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            LogHandler.ShowError(GetType(FModellAddArtikel), " " + vbNewLine + ex.Message, ex)
        End Try
    End Sub

    Private Sub dgPreise_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgPreise.CellFormatting
        Try
            ' Date texts longer than 6 characters go through DatumChanged; shorter non-null
            ' values, e.g. a 4-character text, are shown blank.
            If Me.dgPreise.Columns(e.ColumnIndex).Name = "colZeitVon" Or Me.dgPreise.Columns(e.ColumnIndex).Name = "colZeitBis" Then
                If Not IsDBNull(e.Value) Then
                    Dim tmp As String = CStr(e.Value)
                    If (tmp.ToString.Trim.Length > 0 AndAlso tmp.ToString.Trim.Length > 6) Then
                        e.Value = ucStammdaten.DatumChanged(tmp)
                    Else
                        e.Value = ""
                    End If
                End If
            End If
        Catch ex As Exception
            LogHandler.ShowError(GetType(FModellAddArtikel), "Fehler beim Formatieren " + vbNewLine + ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Creates a placeholder article in the master table, treats the highest Artikel_ID as its id
    ''' and opens it in the editor.
    ''' </summary>
    Private Sub cmdAddArtikel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddArtikel.Click
        Try
            If MsgBox("Wollen Sie wirklich einen Artikel hinzufügen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                If ucStammdaten.InsertTarifArtikel(Me.m_datasource, "Neuer Artikel", m_grpid, "ArtikelKurz", "") Then
                    Dim id As Integer = FMCommon.GetMaxAutoIDFromTable(Me.m_datasource, "T_EM_ARTIKEL", "Artikel_ID")
                    Dim fArtikel As New FArtikelEdit(Me.m_datasource, id, Me.m_grpid)
                    fArtikel.Icon = ucStammdaten.GetPlugInIcon()
                    fArtikel.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
                    fArtikel.StartPosition = FormStartPosition.CenterParent
                    fArtikel.ShowDialog()
                    ' Only after OK is cbAdd rebound, so the new article can be picked and added
                    ' to the tariff.
                    If fArtikel.DialogResult = Windows.Forms.DialogResult.OK Then
                        Dim dt As DataTable = loadComboAlle()
                        cbAdd.ValueMember = "artikel_id"
                        cbAdd.DisplayMember = "kurzname"
                        cbAdd.DataSource = dt
                    End If
                End If
            End If
        Catch ex As Exception
            LogHandler.ShowError(GetType(FModellAddArtikel), " " + vbNewLine + ex.Message, ex)
        End Try
    End Sub

    Private Sub cmdAddPreis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddPreis.Click
        Try
            ' A new price for this tariff; afterwards the price list of the selected article row
            ' is reloaded.
            Dim fArtikelPreis As New FArtikelPreisEdit(Me.m_datasource, "0", m_grpid, StatusEnum.neu, Me.m_TarifID)
            fArtikelPreis.Icon = ucStammdaten.GetPlugInIcon()
            fArtikelPreis.StartPosition = FormStartPosition.CenterParent
            fArtikelPreis.ShowDialog()
            If fArtikelPreis.DialogResult = Windows.Forms.DialogResult.OK Then
                Dim dvRow As DataRowView = CType(Me.dgArtikel.SelectedRows(0).DataBoundItem, DataRowView)
                LoadPreiseZuArtikel(CInt(dvRow("artikel_id")))
            End If

        Catch ex As Exception
            LogHandler.ShowError(GetType(FModellAddArtikel), "Fehler beim Anlegen eines Preises " + vbNewLine + ex.Message, ex)
        End Try
    End Sub

    Private Sub chkFilterNurGueltige_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Reloads prices for the selected row with the changed filter; with no selected row
            ' SelectedRows(0) throws and the error is shown.
            Dim dvRow As DataRowView = CType(Me.dgArtikel.SelectedRows(0).DataBoundItem, DataRowView)
            LoadPreiseZuArtikel(CInt(dvRow("artikel_id")))
        Catch ex As Exception
            LogHandler.ShowError(GetType(FModellAddArtikel), "Fehler " + vbNewLine + ex.Message, ex)
        End Try
    End Sub
    Private Sub chkFilterTarif_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Same reload as the other filter boxes, triggered by the tariff filter.
            Dim dvRow As DataRowView = CType(Me.dgArtikel.SelectedRows(0).DataBoundItem, DataRowView)
            LoadPreiseZuArtikel(CInt(dvRow("artikel_id")))
        Catch ex As Exception
            LogHandler.ShowError(GetType(FModellAddArtikel), "Fehler " + vbNewLine + ex.Message, ex)
        End Try
    End Sub

    Private Sub chkShowAllePreise_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowAllePreise.CheckedChanged
        Try
            ' Same reload, triggered by the all-prices box.
            Dim dvRow As DataRowView = CType(Me.dgArtikel.SelectedRows(0).DataBoundItem, DataRowView)
            LoadPreiseZuArtikel(CInt(dvRow("artikel_id")))
        Catch ex As Exception
            LogHandler.ShowError(GetType(FModellAddArtikel), "Fehler " + vbNewLine + ex.Message, ex)
        End Try
    End Sub

    Private Sub cmdZuweisung_Click(sender As Object, e As EventArgs) Handles cmdZuweisung.Click
        Try
            Dim f As New FZuweisungenTarifZaehler(Me.m_datasource, Me.m_TarifID)
            f.Icon = ucStammdaten.GetPlugInIcon()
            ' Opened non-modally, so this form stays usable while the assignment window is open.
            f.Show()
        Catch ex As Exception
            LogHandler.ShowError(GetType(FModellAddArtikel), "Fehler beim Öffnen des Fensters " + vbNewLine + ex.Message, ex)
        End Try

    End Sub

End Class
