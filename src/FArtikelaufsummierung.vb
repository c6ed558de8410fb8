' Lets the user maintain the articles summed up under one article within one tariff. On load it
' fills the add combo with the tariff's articles, builds the grid columns, and binds the rows from
' Dblayer.GetAufsummierteArtikel. Each add inserts a row into T_EM_Artikelaufsummierungen, and
' each delete removes one by autoid; both then reload the grid. The data source and the two IDs
' are stored by the constructor and used by every query. Each step catches its own exceptions and
' shows them through LogHandler.ShowError instead of passing them on.
Imports TORTERIO
Imports TORTERIO.BLL
Imports TORTERIO.XMLStructure
Public Class FArtikelaufsummierung
    Dim m_ds As TORTERIODataSource
    Dim m_dt As DataTable
    Dim m_TarifRefID As Integer
    Dim m_ArtikelRefID As Integer

    Public Sub New(ds As XMLStructure.TORTERIODataSource, TarifID As Integer, ArtikelID As Integer)
        InitializeComponent()
        m_ds = ds
        m_TarifRefID = TarifID
        m_ArtikelRefID = ArtikelID
        ' Turned off so that binding in LoadDaten shows only the columns added in LoadStruktur,
        ' not one column per DataTable column.
        dgArtikel.AutoGenerateColumns = False
    End Sub

    Private Sub FArtikelaufsummierung_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' The columns must exist before LoadDaten binds the table, because the grid does not
            ' generate them itself.
            LoadCombo()
            LoadStruktur()
            LoadDaten()
            ' Index 1 selects the second entry of the Menge/Kosten combo. Its text is what
            ' cmdAdd_Click stores as mengekosten for new rows.
            cbMengeOrKosten.SelectedIndex = 1
        Catch ex As Exception
            Call LogHandler.ShowError(GetType(FArtikelaufsummierung), "Fehler beim Laden " + ex.Message, ex)
        End Try
    End Sub

    Private Sub LoadStruktur()
        Try
            ' Each column binds by field name ("zugewartikelid", "mengekosten", "name") to the
            ' table returned by GetAufsummierteArtikel.
            Call FMCommon.AddTextboxColumnToDG(dgArtikel, "colArtikel", "Artikel ID", "zugewartikelid", 10, 50, DataGridViewAutoSizeColumnsMode.None, True, False, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            Call FMCommon.AddTextboxColumnToDG(dgArtikel, "colKostenMenge", "Unterscheidung", "mengekosten", 10, 100, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            Call FMCommon.AddTextboxColumnToDG(dgArtikel, "colArtikelname", "Artikelname", "name", 10, 150, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            ' The click handler treats clicks in a column named colDelete as delete requests.
            Call FMCommon.AddDeleteColumnToDG(dgArtikel)
        Catch ex As Exception
            Call LogHandler.ShowError(GetType(FArtikelaufsummierung), "Fehler beim Laden der Struktur " + ex.Message, ex)
        End Try
    End Sub

    Private Sub LoadDaten()
        Try
            ' Replaces m_dt on every call, so grid edits not yet written are dropped on each
            ' reload.
            m_dt = Dblayer.GetAufsummierteArtikel(m_ds, m_ArtikelRefID, m_TarifRefID)
            dgArtikel.DataSource = m_dt
        Catch ex As Exception
            Call LogHandler.ShowError(GetType(FArtikelaufsummierung), "Fehler beim Laden der Daten " + ex.Message, ex)
        End Try
    End Sub

    Private Sub LoadCombo()
        Try
            ' Limits the choices to articles linked to the current tariff through
            ' t_em_tarif_artikel. The selected value is artikel_id.
            Dim sql As String = "select * from t_em_artikel where artikel_id in (select artikel_id from t_em_tarif_artikel where tarif_id=" + CStr(m_TarifRefID) + ")"
            Dim dt As DataTable = m_ds.RunQuery(sql)
            cbAdd.ValueMember = "artikel_id"
            cbAdd.DisplayMember = "name"
            cbAdd.DataSource = dt
        Catch ex As Exception
            Call LogHandler.ShowError(GetType(FArtikelaufsummierung), "Fehler " + ex.Message, ex)
        End Try
    End Sub

    Private Sub dgArtikel_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgArtikel.CellContentClick
        Try
            ' Header cells report index -1 and are ignored.
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub
            If dgArtikel.Columns(e.ColumnIndex).Name = "colDelete" Then
                If MsgBox("Wollen Sie den Artikel wirklich löschen?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    Dim rowview As DataRowView = CType(dgArtikel.Rows(e.RowIndex).DataBoundItem, DataRowView)
                    ' The row is deleted in the database by its autoid, and the grid is then
                    ' rebuilt from a fresh query instead of removing the DataRow.
                    Dim strSQLD As String = "delete from t_em_artikelaufsummierungen where autoid=" & rowview("autoid")
                    m_ds.ExcecuteNonQuery(strSQLD)
                    LoadDaten()
                End If
            End If
        Catch ex As Exception
            Call LogHandler.ShowError(GetType(FArtikelaufsummierung), "Fehler" + ex.Message, ex)
        End Try
    End Sub

    Private Sub dgArtikel_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgArtikel.CellValueChanged
        ' Any cell edit enables saving. Speichern disables it again after its message.
        cmdSave.Enabled = True
    End Sub

    Private Sub Speichern()
        Try
            For Each row As DataRow In m_dt.Rows
                Select Case row.RowState
                    Case DataRowState.Modified
                    Case DataRowState.Deleted
                    Case DataRowState.Added
                End Select
            Next
            MsgBox("Speichern erfolgreich", MsgBoxStyle.Information)
            cmdSave.Enabled = False
        Catch ex As Exception
            Call LogHandler.ShowError(GetType(FArtikelaufsummierung), "Fehler beim Speichern " + ex.Message, ex)
        End Try
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        Speichern()
    End Sub

    Private Sub cmdAdd_Click(sender As Object, e As EventArgs) Handles cmdAdd.Click
        Try
            ' Column names are paired with values: the tariff and article IDs from the
            ' constructor, the chosen artikel_id, the Menge/Kosten text, and the current user and
            ' time.
            Dim manager As New InsertUpateManager(m_ds, "T_EM_Artikelaufsummierungen")
            manager.AddDataParameter("tarifrefid", m_TarifRefID)
            manager.AddDataParameter("artikelrefid", m_ArtikelRefID)
            manager.AddDataParameter("zugewArtikelid", cbAdd.SelectedValue)
            manager.AddDataParameter("mengekosten", cbMengeOrKosten.Text)
            manager.AddDataParameter("cruid", DRARALIOSecurityProvider.CurrentUser.ID)
            manager.AddDataParameter("crdat", Now())
            manager.PerformInsert()
            ' Reloading brings in the new row with its autoid, which the delete handler needs.
            LoadDaten()
        Catch ex As Exception
            Call LogHandler.ShowError(GetType(FArtikelaufsummierung), "Fehler " + ex.Message, ex)
        End Try
    End Sub

    Private Sub cbMengeOrKosten_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbMengeOrKosten.SelectedIndexChanged

    End Sub
End Class
