''' <summary>
''' Edit dialog of one energy carrier (t_em_energie). It closes with OK after saving. It also
''' holds LoadLookupCombo, which fills the lookup combos of the other dialogs.
''' </summary>
Public Class FEnergieEdit

    Dim m_ID As Integer
    Dim m_datasource As TORTERIO.XMLStructure.TORTERIODataSource

    Public Sub New(ByVal ds As TORTERIO.XMLStructure.TORTERIODataSource, ByVal id As Integer)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        m_datasource = ds
        m_ID = id
        cmdSave.Enabled = TORTERIO.DRARALIOSecurityProvider.GetInheritedSecPolicy("Energiemanagement").AllowWrite
    End Sub

    Private Sub FEnergieEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            cbGruppe.ValueMember = "tgru_id"
            cbGruppe.DisplayMember = "tarifgruppe"
            cbGruppe.DataSource = m_datasource.RunQuery("select tgru_id,tarifgruppe from t_em_tarif_gruppe order by tgru_id")

            Dim dt As DataTable = m_datasource.RunQuery("select * from t_em_energie where ent_id = @id", {m_datasource.GetNewParameter("id", m_ID)})
            If dt.Rows.Count > 0 Then
                Dim row As DataRow = dt.Rows(0)
                tbName.Text = row("name").ToString
                tbKurzbez.Text = row("kurzbez").ToString
                tbEinheit.Text = row("einheit").ToString
                cbEnArt.Text = row("en_art").ToString
                If Not IsDBNull(row("gruppe")) Then cbGruppe.SelectedValue = row("gruppe")
                tbHeizwert.Text = row("heizwert").ToString
                tbEh.Text = row("eh").ToString
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Laden des Energieträgers. " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Try
            If tbName.Text.Trim = String.Empty Then
                MsgBox("Bezeichnung muss ausgefüllt werden!", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            ' An empty heating value is stored as NULL; a decimal comma is read as a point.
            Dim heizwert As Object = DBNull.Value
            If tbHeizwert.Text.Trim <> String.Empty Then heizwert = Double.Parse(tbHeizwert.Text.Replace(",", "."), Globalization.CultureInfo.InvariantCulture)

            Dim mng As New TORTERIO.BLL.InsertUpateManager(m_datasource, "t_em_energie")
            mng.AddDataParameter("name", tbName.Text)
            mng.AddDataParameter("kurzbez", tbKurzbez.Text)
            mng.AddDataParameter("einheit", tbEinheit.Text)
            mng.AddDataParameter("en_art", cbEnArt.Text)
            mng.AddDataParameter("gruppe", cbGruppe.SelectedValue)
            mng.AddDataParameter("heizwert", heizwert)
            mng.AddDataParameter("eh", tbEh.Text)
            mng.AddWhereParameter("ent_id", m_ID)
            mng.PerformUpdate()

            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            MsgBox("Fehler beim Speichern der Daten('Energie')! " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Fills combo with the entries of one lookup list of t_em_lookup (columns type, short, long).
    ''' The first entry is "Bitte wählen" as value and text, which the callers take as no
    ''' selection.
    ''' </summary>
    Public Shared Sub LoadLookupCombo(ByVal lookupType As String, ByVal combo As ComboBox, ByVal ds As TORTERIO.XMLStructure.TORTERIODataSource, ByVal valueMember As String, ByVal displayMember As String)
        Try
            Dim dt As DataTable = ds.RunQuery("select short,long from t_em_lookup where type = @type order by short", {ds.GetNewParameter("type", lookupType)})
            Dim dr As DataRow = dt.NewRow
            dr("short") = "Bitte wählen"
            dr("long") = "Bitte wählen"
            dt.Rows.InsertAt(dr, 0)
            combo.ValueMember = valueMember
            combo.DisplayMember = displayMember
            combo.DataSource = dt
        Catch ex As Exception
            MsgBox("Fehler beim Laden der Auswahlliste " & lookupType & ". " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

End Class
