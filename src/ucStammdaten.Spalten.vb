' Builds the column layout of the shared grid dgStamm for each kind of master data the control
' edits, with one private method per kind. Each method adds bound text, link, image or combobox
' columns in the order they should appear and rebinds the existing colID column to that table's
' key field. Most of them also add edit and delete columns and a trailing filler column. Some set
' the headline lbUeberschrift and the lbAdd caption, while the others leave those labels as they
' were. The two assignment layouts fill their combobox from a definition row that is chosen
' through cbGruppe and read with m_datasource.RunQuery.
Imports ISH.Model
Imports ISH.Interfaces
Imports ISH.Common
Imports TORTERIO.XMLStructure
Imports TORTERIO.BLL

Partial Public Class ucStammdaten
    Inherits System.Windows.Forms.UserControl

#Region "Columns"
    ''' <summary>
    ''' Layout for the Bezug groups. It adds a delete column but no edit column, and it leaves both
    ''' labels unchanged.
    ''' </summary>
    Private Sub ColumnsBezug()
        AddTextboxColumnToDG(dgStamm, "colAbk", "Abkürzung", "bezgr", 10, 190, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)
        AddTextboxColumnToDG(dgStamm, "colBezeichnung", "Bezeichnung", "bezgrname", 250, 290, DataGridViewAutoSizeColumnsMode.Fill, False, True, "", DataGridViewContentAlignment.MiddleLeft)
        ' Columns("colID") returns Nothing when the grid has no column of that name, and this
        ' assignment would then throw. Every layout here except ColumnsHeizgradtage therefore
        ' needs colID to exist before it is called.
        dgStamm.Columns("colID").DataPropertyName = "bezgr_ID"
        ' The document link column is added after the key rebinding. Since columns appear in the
        ' order they are added, it comes after the two text columns.
        FMCommon.AddLinkColumnToDG(dgStamm, "colDokBezug", "", "Dokumente", 120, DataGridViewAutoSizeColumnsMode.None, False, True)
        dgAddDeleteColumn(dgStamm)
        AddTextboxColumnToDG(dgStamm, "ColFill", "", "", 10, 10, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft)
    End Sub

    Private Sub ColumnsEnergietraeger()


        ' colGruppe is bound to the gruppe field but hidden, so each row still carries that value
        ' in its cells without showing it.
        dgStamm.Columns.Add("colGruppe", "Gruppe")
        dgStamm.Columns("colGruppe").DataPropertyName = "gruppe"
        dgStamm.Columns("colGruppe").Width = 80
        dgStamm.Columns("colGruppe").Visible = False

        ' An image column's Image is the default picture for cells that have no value of their
        ' own. This column is not bound, so each row shows blank_gif unless a cell value is set
        ' elsewhere.
        Dim colimg As New DataGridViewImageColumn
        colimg.Image = My.Resources.blank_gif
        colimg.Name = "colImgGr"
        colimg.Width = 50
        colimg.HeaderText = ""
        dgStamm.Columns.Add(colimg)

        AddTextboxColumnToDG(dgStamm, "colBez", "Bezeichnung", "name", 100, 340, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft)
        AddTextboxColumnToDG(dgStamm, "colKurzBez", "Kurzbezeichnung", "kurzbez", 15, 120, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft)
        AddTextboxColumnToDG(dgStamm, "colEinheit", "Einheit", "Einheit", 20, 50, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft)
        FMCommon.AddLinkColumnToDG(dgStamm, "colDokEnergietraeger", "", "Dokumente", 120, DataGridViewAutoSizeColumnsMode.None, False, True)

        ' The energy-carrier rows are keyed by ent_id. ColumnsEnergietraegerGruppenZuweisung and
        ' ColumnsEnergietraegerEinheitenZuweisung use the same key.
        dgStamm.Columns("colID").DataPropertyName = "ent_id"


        dgAddEditColumn(dgStamm)
        dgAddDeleteColumn(dgStamm)
        AddTextboxColumnToDG(dgStamm, "ColFill", "", "", 10, 10, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft)
        ' The same headline and caption are set in ColumnsEnergietraegerGruppen, so switching
        ' between these two layouts does not change the labels.
        lbUeberschrift.Text = "Energieträger-Wartung"
        lbAdd.Text = "Bezeichnung"
    End Sub
    ''' <summary>
    ''' Layout for degree days, built from text columns only. It never touches colID or the labels,
    ''' so both keep whatever binding and text the previous layout left.
    ''' </summary>
    Private Sub ColumnsHeizgradtage()
        AddTextboxColumnToDG(dgStamm, "colAdresse", "Adresse", "adrhg", 33, 280, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft)
        AddTextboxColumnToDG(dgStamm, "colHoehe", "Seehöhe", "seehöhe", 10, 80, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)
        AddTextboxColumnToDG(dgStamm, "colJahr", "Jahr", "jahr", 4, 50, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft)
        AddTextboxColumnToDG(dgStamm, "colHGT", "HGT", "hgt", 10, 80, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)
        AddTextboxColumnToDG(dgStamm, "colHTZ", "HTZ", "htz", 10, 50, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)

        dgAddEditColumn(dgStamm)
        dgAddDeleteColumn(dgStamm)
        AddTextboxColumnToDG(dgStamm, "ColFill", "", "", 10, 10, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft)

    End Sub
    ''' <summary>
    ''' Layout for suppliers. It binds colID to versorger_id and adds a custom link column between
    ''' the address and the document link.
    ''' </summary>
    Private Sub ColumnsVersorger()
        AddTextboxColumnToDG(dgStamm, "colBranche", "Branche", "Branche", 50, 80, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft)
        AddTextboxColumnToDG(dgStamm, "colKundennr", "Kundennr.", "kunden_nr", 10, 70, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft)
        AddTextboxColumnToDG(dgStamm, "colName", "Name", "versorgername", 50, 180, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)

        AddTextboxColumnToDG(dgStamm, "colAdresse", "Adresse", "adresse", 50, 250, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft)
        ' This link column is bound to cntArtikel and named lnkSpalte. ColumnsTarifeModelle gives
        ' that same name to a column bound to zugewiesen, so a lookup by lnkSpalte reaches
        ' whichever of the two the current layout added.
        Dim col As New TORTERIO.TORTERIO_LinkColumn
        col.DataPropertyName = "cntArtikel"
        col.Name = "lnkSpalte"
        col.HeaderText = ""
        ' CInt converts the string "100" to the integer 100.
        col.Width = CInt("100")
        dgStamm.Columns.Add(col)

        dgStamm.Columns("colID").DataPropertyName = "versorger_id"

        FMCommon.AddLinkColumnToDG(dgStamm, "colDokVersorger", "", "Dokumente", 120, DataGridViewAutoSizeColumnsMode.None, False, True)
        dgAddEditColumn(dgStamm)
        dgAddDeleteColumn(dgStamm)
        AddTextboxColumnToDG(dgStamm, "ColFill", "", "", 10, 10, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft)

    End Sub
    ''' <summary>
    ''' Layout for article prices. Here colID is rebound to preis_id before any column is added,
    ''' rather than after the text columns.
    ''' </summary>
    Private Sub ColumnsArtikelPreise()
        dgStamm.Columns("colID").DataPropertyName = "preis_id"

        ' The FMCommon-qualified helper takes one more trailing argument, passed as Nothing here.
        ' This method mixes it with the unqualified helper.
        FMCommon.AddTextboxColumnToDG(dgStamm, "colBereichArtikel", "Bereich Artikel", "BereichArtikel", 10, 120, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
        AddTextboxColumnToDG(dgStamm, "colArtikel", "Artikel kurz", "kurzname", 20, 80, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)
        AddTextboxColumnToDG(dgStamm, "colArtikelname", "Artikelname", "artikelname", 20, 180, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)
        AddTextboxColumnToDG(dgStamm, "colLieferant", "Lieferant", "lieferant", 50, 180, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)
        ' Setting AutoSizeMode to AllCells after the helper call overrides the None mode passed to
        ' it. The column then sizes itself to its widest cell, header included. The same is done
        ' for colTarif and colZaehler.
        dgStamm.Columns("colLieferant").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        FMCommon.AddTextboxColumnToDG(dgStamm, "colBereichTarif", "Bereich Tarif", "BereichTArif", 10, 120, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
        AddTextboxColumnToDG(dgStamm, "colTarif", "Tarif", "tarifabkuerz", 50, 180, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)
        dgStamm.Columns("colTarif").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        AddTextboxColumnToDG(dgStamm, "colZaehler", "Zähler", "Zaehler_name", 250, 80, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)
        dgStamm.Columns("colZaehler").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells

        AddTextboxColumnToDG(dgStamm, "colZeitVon", "gültig ab", "Zeit_von", 12, 80, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)
        AddTextboxColumnToDG(dgStamm, "colZeitBis", "gültig bis", "Zeit_bis", 12, 80, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)
        ' N6 is the standard numeric format with six decimals and group separators. For example, a
        ' price of 1.5 shows as 1.500000, with the separators of the current culture.
        AddTextboxColumnToDG(dgStamm, "colPreis", "Preis", "Preis", 10, 60, DataGridViewAutoSizeColumnsMode.None, True, True, "N6", DataGridViewContentAlignment.MiddleRight)
        AddTextboxColumnToDG(dgStamm, "colEinheit", "Einheit", "Mengeneinheit", 50, 60, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)
        ' The three ID columns are bound to Zaehler_ID, tarif_ID and versorger_ID but hidden. Each
        ' row keeps these keys in cells that the user cannot see.
        AddTextboxColumnToDG(dgStamm, "colZaehlerID", "zähler_id", "Zaehler_ID", 50, 60, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)
        dgStamm.Columns("colZaehlerID").Visible = False
        AddTextboxColumnToDG(dgStamm, "colTarifID", "tarif_id", "tarif_ID", 50, 60, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)
        dgStamm.Columns("colTarifID").Visible = False
        AddTextboxColumnToDG(dgStamm, "colVersorgerID", "versorger_ID", "versorger_ID", 50, 60, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)
        dgStamm.Columns("colVersorgerID").Visible = False


        dgAddEditColumn(dgStamm)
        dgAddDeleteColumn(dgStamm)
        ' The last-change column comes after the edit and delete columns, so it shows to their
        ' right and before the filler.
        AddTextboxColumnToDG(dgStamm, "colDTChange", "Letzte Änderung", "datum_erfassung", 20, 100, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft)
        AddTextboxColumnToDG(dgStamm, "ColFill", "", "", 10, 10, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft)

    End Sub

    ''' <summary>
    ''' Layout for tariff models. Besides colID it also rebinds colcnt, so a column of that name
    ''' must already exist too.
    ''' </summary>
    Private Sub ColumnsTarifeModelle()

        dgStamm.Columns("colID").DataPropertyName = "tarif_id"
        dgStamm.Columns("colcnt").DataPropertyName = "cnt"
        ' Columns.Add with a name and a header creates a plain text column. It is then bound to
        ' cnt2 and hidden.
        dgStamm.Columns.Add("colcnt2", "")
        dgStamm.Columns("colcnt2").DataPropertyName = "cnt2"
        dgStamm.Columns("colcnt2").Visible = False


        AddTextboxColumnToDG(dgStamm, "colBereich", "Bereich", "bereich", 50, 120, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)
        AddTextboxColumnToDG(dgStamm, "colKurzName", "Abkürzung", "tarifabkuerz", 50, 120, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)
        ' This column itself gets the Fill mode, and the method adds no ColFill column.
        AddTextboxColumnToDG(dgStamm, "colBezeichnung", "Bezeichnung", "bezeichnung", 150, 350, DataGridViewAutoSizeColumnsMode.Fill, False, True, "", DataGridViewContentAlignment.MiddleLeft)
        AddTextboxColumnToDG(dgStamm, "colMenge", "Mengen einheit", "mengeneinheit", 50, 50, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft)

        ' A second hidden colGruppe column, bound to gruppe like the one in ColumnsEnergietraeger.
        dgStamm.Columns.Add("colGruppe", "")
        dgStamm.Columns("colGruppe").DataPropertyName = "gruppe"
        dgStamm.Columns("colGruppe").Visible = False


        ' This lnkSpalte link column is bound to zugewiesen instead of cntArtikel and is 120 wide
        ' instead of 100.
        Dim col As New TORTERIO.TORTERIO_LinkColumn
        col.DataPropertyName = "zugewiesen"
        col.Name = "lnkSpalte"
        col.HeaderText = ""
        col.Width = CInt("120")
        dgStamm.Columns.Add(col)
        FMCommon.AddLinkColumnToDG(dgStamm, "colDokModelle", "", "Dokumente", 120, DataGridViewAutoSizeColumnsMode.None, False, True)
        dgAddEditColumn(dgStamm)
        dgAddDeleteColumn(dgStamm)

        ' Both change columns, bound to chdat and ident, come after the delete column.
        FMCommon.AddTextboxColumnToDG(dgStamm, "colchdat", "letzte Änderung", "chdat", 10, 80, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
        FMCommon.AddTextboxColumnToDG(dgStamm, "colchduid", "letzte Änderung von", "ident", 10, 80, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)


    End Sub
    ''' <summary>
    ''' Layout for tariff articles. It uses the same cnt/cnt2 setup as ColumnsTarifeModelle and ends
    ''' at the delete column, with no filler or change columns. The Name column carries the Fill
    ''' mode.
    ''' </summary>
    Private Sub ColumnsTarifeArtikel()
        dgStamm.Columns("colID").DataPropertyName = "artikel_id"
        dgStamm.Columns("colcnt").DataPropertyName = "cnt"
        dgStamm.Columns.Add("colcnt2", "")
        dgStamm.Columns("colcnt2").DataPropertyName = "cnt2"
        dgStamm.Columns("colcnt2").Visible = False
        AddTextboxColumnToDG(dgStamm, "colBereich", "Bereich", "bereich", 20, 160, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft)
        AddTextboxColumnToDG(dgStamm, "colKurz", "Kurzbezeichnung", "kurzname", 20, 160, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)
        AddTextboxColumnToDG(dgStamm, "colName", "Name", "name", 150, 190, DataGridViewAutoSizeColumnsMode.Fill, False, True, "", DataGridViewContentAlignment.MiddleLeft)
        AddTextboxColumnToDG(dgStamm, "colMenge", "Mengeneinheit", "mengeneinheit", 10, 80, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft)
        FMCommon.AddLinkColumnToDG(dgStamm, "colDokArtikel", "", "Dokumente", 120, DataGridViewAutoSizeColumnsMode.None, False, True)
        dgAddEditColumn(dgStamm)
        dgAddDeleteColumn(dgStamm)
    End Sub
    ''' <summary>
    ''' Layout for contracts, keyed by vertrags_id. Here the supplier name is read from the field
    ''' name.
    ''' </summary>
    Private Sub ColumnsVertraege()
        dgStamm.Columns("colID").DataPropertyName = "vertrags_id"
        AddTextboxColumnToDG(dgStamm, "colVersorger", "Versorger", "name", 10, 80, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft)
        AddTextboxColumnToDG(dgStamm, "colVertragsNr", "Vertrags-NR.", "vertrags_nr", 50, 100, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)
        AddTextboxColumnToDG(dgStamm, "colVertBez", "Vertragsbezeichnung", "vert_name", 50, 180, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)

        dgAddEditColumn(dgStamm)
        dgAddDeleteColumn(dgStamm)
        AddTextboxColumnToDG(dgStamm, "ColFill", "", "", 10, 10, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft)
    End Sub

    ''' <summary>
    ''' Layout for energy-carrier upper groups, keyed by id. Their abbreviations in kbez are what
    ''' ColumnsEnergietraegerGruppenZuweisung splits into combobox choices.
    ''' </summary>
    Private Sub ColumnsEnergietraegerGruppen()
        AddTextboxColumnToDG(dgStamm, "colName", "Obergruppenname", "name", 100, 200, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)
        AddTextboxColumnToDG(dgStamm, "colBeschr", "Beschreibung", "beschr", 250, 290, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)
        AddTextboxColumnToDG(dgStamm, "colKurzBez", "Abkürzung", "kbez", 200, 180, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft)
        dgStamm.Columns("colID").DataPropertyName = "id"

        dgAddEditColumn(dgStamm)
        dgAddDeleteColumn(dgStamm)
        AddTextboxColumnToDG(dgStamm, "ColFill", "", "", 10, 10, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft)
        lbUeberschrift.Text = "Energieträger-Wartung"
        lbAdd.Text = "Bezeichnung"
    End Sub

    ''' <summary>
    ''' Assigns energy carriers to one group's abbreviation, with the group taken from cbGruppe.
    ''' </summary>
    Private Sub ColumnsEnergietraegerGruppenZuweisung()
        ' With no group selected, only a message appears and no column is added. The grid keeps
        ' whatever it held before, and the headline stays unchanged.
        If cbGruppe.SelectedValue Is Nothing Then
            MsgBox("Es wurde noch keine Gruppe angelegt.", MsgBoxStyle.Information)
        Else
            AddTextboxColumnToDG(dgStamm, "colName", "Name", "name", 100, 300, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft)
            AddTextboxColumnToDG(dgStamm, "colGID", "GID", "gid", 100, 100, DataGridViewAutoSizeColumnsMode.None, True, False, "", DataGridViewContentAlignment.MiddleLeft)

            dgStamm.Columns("colID").DataPropertyName = "ent_id"
            lbUeberschrift.Text = "Energieträger-Gruppen zuweisen"

            Dim cbe As New DataGridViewComboBoxColumn
            ' Reads the definition row of the selected group. Its kbez field holds the
            ' abbreviations allowed for assignment.
            Dim sel As String = "select id,kbez from t_em_energie_gruppe_def where id =" & cbGruppe.SelectedValue
            Dim dt As DataTable = m_datasource.RunQuery(sel)

            ' Rows(0) is read directly, so the query must return at least one row. Splitting on
            ' commas and skipping empty pieces turns "A,B,,C," into the items A, B and C. Pieces
            ' are not trimmed, so "A, B" gives "A" and " B".
            Dim items() As String = dt.Rows(0).Item("kbez").ToString().Split(","c)
            For i As Integer = 0 To items.Length - 1
                If items(i).ToString <> String.Empty Then
                    cbe.Items.Add(items(i))
                End If
            Next

            cbe.Name = "colZuweisen"
            cbe.HeaderText = "Zuweisen zu Kurzzeichen"
            ' The combobox is bound to kbez2, and its choices are the split strings, so the bound
            ' values have to match one of these strings.
            cbe.DataPropertyName = "kbez2"
            cbe.Width = CInt("180")
            dgStamm.Columns.Add(cbe)

            ' This layout has a delete column but no edit column.
            dgAddDeleteColumn(dgStamm)
            AddTextboxColumnToDG(dgStamm, "ColFill", "", "", 10, 10, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft)

        End If
    End Sub
    ''' <summary>
    ''' Layout for maintaining unit definitions, keyed by id. Their comma-separated einheit field
    ''' feeds ColumnsEnergietraegerEinheitenZuweisung.
    ''' </summary>
    Private Sub ColumnsEnergietraegerEinheiten()
        AddTextboxColumnToDG(dgStamm, "colName", "Name", "name", 100, 200, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)
        AddTextboxColumnToDG(dgStamm, "colBeschr", "Beschreibung", "beschr", 250, 290, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)
        AddTextboxColumnToDG(dgStamm, "colEinheit", "Einheit", "einheit", 40, 180, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft)
        dgStamm.Columns("colID").DataPropertyName = "id"

        dgAddEditColumn(dgStamm)
        dgAddDeleteColumn(dgStamm)
        AddTextboxColumnToDG(dgStamm, "ColFill", "", "", 10, 10, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft)
        lbUeberschrift.Text = "Energieträger-Einheiten bearbeiten"
        lbAdd.Text = "Bezeichnung"
    End Sub

    ''' <summary>
    ''' Unlike the group assignment, this method adds the four text columns, rebinds colID and sets
    ''' the headline before it checks cbGruppe.
    ''' </summary>
    Private Sub ColumnsEnergietraegerEinheitenZuweisung()
        AddTextboxColumnToDG(dgStamm, "colName", "Energieträgername", "name", 100, 300, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft)
        AddTextboxColumnToDG(dgStamm, "colEID", "EID", "eid", 100, 100, DataGridViewAutoSizeColumnsMode.None, True, False, "", DataGridViewContentAlignment.MiddleLeft)
        AddTextboxColumnToDG(dgStamm, "colGrundeinheit", "Einheiten grundwert", "Einheitengrundwert", 10, 80, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft)
        AddTextboxColumnToDG(dgStamm, "colHeizwert", "Heizwert", "heizwert", 10, 60, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleRight)
        dgStamm.Columns("colID").DataPropertyName = "ent_id"
        lbUeberschrift.Text = "Energieträger-Einheiten zuweisen"

        ' With no selected value the whole block is skipped. The grid then ends after the
        ' heating-value column, without the combobox, the factor, the delete column or the six
        ' country columns.
        If cbGruppe.SelectedValue <> Nothing Then
            Dim cbe As New DataGridViewComboBoxColumn
            ' Here cbGruppe picks a row of the unit definitions, not of the group definitions.
            Dim sel As String = "select id,einheit from t_em_energie_einheiten_def where id =" & cbGruppe.SelectedValue
            Dim dt As DataTable = m_datasource.RunQuery(sel)

            ' The comma-separated einheit value is split exactly as in the group assignment.
            ' Rows(0) again requires a row, and empty pieces are dropped.
            Dim items() As String = dt.Rows(0).Item("einheit").ToString().Split(","c)
            For i As Integer = 0 To items.Length - 1
                If items(i).ToString <> String.Empty Then
                    cbe.Items.Add(items(i))
                End If
            Next

            cbe.Name = "colZuweisen"
            cbe.HeaderText = "Zuweisen zu Einheit"
            ' The unit combobox is bound to einheit2, so the stored values have to match one of
            ' the split unit strings.
            cbe.DataPropertyName = "einheit2"
            cbe.Width = CInt("80")
            dgStamm.Columns.Add(cbe)

            AddTextboxColumnToDG(dgStamm, "colFaktor", "Faktor", "faktor", 10, 70, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleRight)
            ' The delete column comes before the six country columns rather than near the end of
            ' the grid.
            dgAddDeleteColumn(dgStamm)

            AddTextboxColumnToDG(dgStamm, "colEHLand", "EH Land", "eh_land", 10, 40, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleRight)
            AddTextboxColumnToDG(dgStamm, "colHZWLand", "HZW Land", "hzw_land", 10, 40, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleRight)
            AddTextboxColumnToDG(dgStamm, "colEHOest", "EH Oest", "eh_Oest", 10, 40, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleRight)
            AddTextboxColumnToDG(dgStamm, "colHzwOest", "HZW Oest", "hzw_oest", 10, 40, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleRight)
            AddTextboxColumnToDG(dgStamm, "colEHSons", "EH Sons", "eh_sons", 10, 40, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleRight)
            AddTextboxColumnToDG(dgStamm, "colhzwsons", "HZW Sonst", "hzw_sons", 10, 40, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleRight)
            ' The filler column is added only inside the branch, so it is missing when no value is
            ' selected.
            AddTextboxColumnToDG(dgStamm, "ColFill", "", "", 10, 10, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft)

        End If

    End Sub

#End Region

End Class
