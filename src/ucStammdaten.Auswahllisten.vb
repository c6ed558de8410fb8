' Fills the lookup combo boxes of ucStammdaten, shows or hides its labels, text boxes and filters
' for the current m_mode, builds the grid columns for that mode, and reloads the grid when a
' filter changes. Each LoadCombo method gets rows from m_datasource or Dblayer.GetLookupwerte, or
' builds a year table, puts a "Bitte wählen" row first, and binds the result by setting
' DisplayMember and ValueMember before DataSource. ButtonsEinAusblenden and LoadDgStruktur both
' branch on m_mode. The selection and check handlers call LoadDG, in some modes after
' LoadDgStruktur, so m_mode must be set before any of them runs.
Imports TORTERIO.GarlaRen
Imports TORTERIO.RKVView.CommonUIControls.Tools
Imports TORTERIO.BLL

Partial Public Class ucStammdaten
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Binds cbGruppe to the distinct typgruppe values of t_em_ebbtyp. The same column serves as
    ''' display and value, so the placeholder row's SelectedValue is the text "Bitte wählen" itself.
    ''' </summary>
    Friend Sub LoadComboEbbTypes()
        Try
            Dim strEbbTypen As String
            Dim dtSessionlisteFM As DataTable
            Dim dr As DataRow

            strEbbTypen = "select distinct(typgruppe) as gruppentyp from t_em_ebbtyp"
            ' The query aliases the column to gruppentyp, and the placeholder row and both member
            ' names below rely on that alias.
            dtSessionlisteFM = m_datasource.RunQuery(strEbbTypen)
            dr = dtSessionlisteFM.NewRow
            dr("gruppentyp") = "Bitte wählen"
            ' InsertAt(…, 0) places the placeholder before the query rows, so it is the first
            ' entry the combo shows.
            dtSessionlisteFM.Rows.InsertAt(dr, 0)
            cbGruppe.ValueMember = "gruppentyp"
            cbGruppe.DisplayMember = "gruppentyp"
            ' DataSource is assigned last, so the combo binds with the member names already set.
            cbGruppe.DataSource = dtSessionlisteFM

        Catch ex As Exception
            LogHandler.ShowError(GetType(ucStammdaten), "Fehler beim Befüllen der Gruppencombo " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Binds the same cbGruppe as LoadComboEbbTypes, so whichever of the two runs last decides what
    ''' the combo holds. Here the value is tgru_id and the text is tarifgruppe.
    ''' </summary>
    Friend Sub LoadComboTarifgruppen()
        Try
            Dim strEbbTypen As String
            Dim dtSessionlisteFM As DataTable
            Dim dr As DataRow

            strEbbTypen = "select tgru_id, tarifgruppe from t_em_tarif_gruppe"
            dtSessionlisteFM = m_datasource.RunQuery(strEbbTypen)
            dr = dtSessionlisteFM.NewRow
            dr("tarifgruppe") = "Bitte wählen"
            ' A tgru_id of -1 marks the placeholder, so code reading SelectedValue can tell
            ' "nothing chosen" apart from a real group id.
            dr("tgru_id") = -1
            dtSessionlisteFM.Rows.InsertAt(dr, 0)
            cbGruppe.ValueMember = "tgru_id"
            cbGruppe.DisplayMember = "tarifgruppe"
            cbGruppe.DataSource = dtSessionlisteFM

        Catch ex As Exception
            LogHandler.ShowError(GetType(ucStammdaten), "Fehler beim Befüllen der Tarifgruppencombo " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds an in-memory table of years for cmbJahr instead of reading one from the database.
    ''' </summary>
    Private Sub LoadComboJahr()
        Try

            Dim dbcommand As System.Data.DataTable

            'unbound Feld - jahrzahlen Tabelle anlegen, {id, längliche bezeichnung }
            dbcommand = New System.Data.DataTable

            ' These columns are added without a type, so DataTable gives them String, and each
            ' year is stored as text, for example "1994".
            dbcommand.Columns.Add("valueId")
            dbcommand.Columns.Add("Ausgabe")

            Dim newRow As DataRow
            Dim jahr As Integer
            ' The loop condition "Not jahr > 2020" includes 2020, so the table gets one row for
            ' each year from 1994 to 2020, which is 27 rows before the placeholder.
            jahr = 1994


            'ab 1994 bis 2020 neue Jahreszeile einfügen
            While Not jahr > 2020

                newRow = dbcommand.NewRow()
                ' The column was added as "valueId" and is addressed here as "valueID", and below
                ' as "valueid"; DataTable column lookup ignores case, so all three name the same
                ' column.
                newRow("valueID") = jahr
                newRow("ausgabe") = jahr
                dbcommand.Rows.Add(newRow)
                jahr = jahr + 1
            End While

            'Leerzeile in Tabelle einfügen
            Call FMCommon.InsertLeerzeileToDatatable(dbcommand, "valueid", "ausgabe", "Bitte wählen")

            ' "ausgabe" and "valueid" must match the names passed to InsertLeerzeileToDatatable
            ' just above, because the placeholder row is written into those columns.
            cmbJahr.DisplayMember = "ausgabe"
            cmbJahr.ValueMember = "valueid"
            cmbJahr.DataSource = dbcommand
            ' This runs after DataSource is bound, so it sets the initial selection against the
            ' bound rows.
            cmbJahr.SelectedValue = -1

        Catch ex As Exception
            LogHandler.ShowError(GetType(ucStammdaten), "Fehler beim Befüllen der Jahrscombo " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the area filter from the lookup values of the current m_mode, with "short" as value
    ''' and "long" as display text.
    ''' </summary>
    Private Sub LoadComboBereich()
        Try
            Dim dtOrgFachbereich As DataTable

            dtOrgFachbereich = Dblayer.GetLookupwerte(m_datasource, m_mode)
            'neue Zeile in DT am anfang einfügen
            Call FMCommon.InsertLeerzeileToDatatable(dtOrgFachbereich, "short", "long", "Bitte wählen")

            cmbBereichsFilter.DisplayMember = "long"
            cmbBereichsFilter.ValueMember = "short"
            cmbBereichsFilter.DataSource = dtOrgFachbereich
        Catch ex As Exception
            LogHandler.ShowError(GetType(ucStammdaten), "Fehler " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills two filters from two fixed lookup sets regardless of m_mode. cmbBereichsFilter gets
    ''' the TarifArikel values and cmbBereichsFilterTarif gets the TarifeModelle values.
    ''' </summary>
    Private Sub LoadComboBereichPreisewartung()
        Try
            Dim dtOrgFachbereich As DataTable

            dtOrgFachbereich = Dblayer.GetLookupwerte(m_datasource, ModeEnum.TarifArikel)
            'neue Zeile in DT am anfang einfügen
            Call FMCommon.InsertLeerzeileToDatatable(dtOrgFachbereich, "short", "long", "Bitte wählen")

            cmbBereichsFilter.DisplayMember = "long"
            cmbBereichsFilter.ValueMember = "short"
            cmbBereichsFilter.DataSource = dtOrgFachbereich

            ' The variable is reused for the second table. The first table stays bound to
            ' cmbBereichsFilter because its DataSource already holds that table.
            dtOrgFachbereich = Dblayer.GetLookupwerte(m_datasource, ModeEnum.TarifeModelle)
            'neue Zeile in DT am anfang einfügen
            Call FMCommon.InsertLeerzeileToDatatable(dtOrgFachbereich, "short", "long", "Bitte wählen")

            cmbBereichsFilterTarif.DisplayMember = "long"
            cmbBereichsFilterTarif.ValueMember = "short"
            cmbBereichsFilterTarif.DataSource = dtOrgFachbereich

        Catch ex As Exception
            LogHandler.ShowError(GetType(ucStammdaten), "Fehler " & ex.Message, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Reloads the grid only in the three modes where cbAdresse acts as a filter. In every other
    ''' mode a change of address does nothing here.
    ''' </summary>
    Private Sub cbAdresse_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbAdresse.SelectedIndexChanged
        Try

            If m_mode = ModeEnum.ArtikelPreise Or m_mode = ModeEnum.Heizgradtage Or m_mode = ModeEnum.EnergietraegerEmissionZuweisung Then

                Call LoadDG()
            End If
        Catch Exception As Exception
            ' Unlike the other handlers, this one reports the error in a message box and does not
            ' pass it to LogHandler.
            MsgBox("Fehler beim laden der Combo(Adresse)", MsgBoxStyle.Exclamation)

        End Try
    End Sub

    Private Sub cbGruppe_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbGruppe.SelectedIndexChanged
        Try

            ' In these assignment modes the chosen group changes which columns the grid needs, so
            ' the structure is rebuilt before the data is loaded. ArtikelPreise and Heizgradtage
            ' keep their columns and only reload data.
            If m_mode = ModeEnum.EnergietraegerGruppenZuweisung OrElse m_mode = ModeEnum.EnergietraegerEinheitenZuweisung OrElse m_mode = ModeEnum.EnergietraegerEmissionZuweisung Then
                LoadDgStruktur()
                LoadDG()

            ElseIf m_mode = ModeEnum.ArtikelPreise Or m_mode = ModeEnum.Heizgradtage Then
                LoadDG()
            End If
        Catch ex As Exception
            LogHandler.ShowError(GetType(ucStammdaten), "Fehler " & ex.Message, ex)
        End Try
    End Sub

    Private Sub cbTarif_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbTarif.SelectedIndexChanged
        Try

            If m_mode = ModeEnum.ArtikelPreise Then

                LoadDG()

            End If
        Catch ex As Exception
            LogHandler.ShowError(GetType(ucStammdaten), "Fehler " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads in every mode. In ButtonsEinAusblenden the checkbox is made visible only for
    ''' ArtikelPreise.
    ''' </summary>
    Private Sub chkGueltigeAnzeigen_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGueltigeAnzeigen.CheckedChanged
        Try

            LoadDG()

        Catch ex As Exception
            LogHandler.ShowError(GetType(ucStammdaten), "Fehler " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' This handler and the two below have no Try block, so an exception from LoadDG reaches
    ''' whoever raised the event. Assigning DataSource in the LoadCombo methods can raise these
    ''' selection events, which also triggers a reload.
    ''' </summary>
    Private Sub cmbJahr_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbJahr.SelectedIndexChanged
        LoadDG()
    End Sub

    Private Sub cmbBereichsFilter_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbBereichsFilter.SelectedIndexChanged
        LoadDG()
    End Sub

    Private Sub cmbBereichsFilterTarif_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbBereichsFilterTarif.SelectedIndexChanged
        LoadDG()
    End Sub

    'Filtereinstellungen, Labels und Textboxen je nach Maskenaufrufziel ein (true) oder ausblenden (false)
    Private Sub ButtonsEinAusblenden()
        ' Every call starts from the same defaults, which the mode branches below then override.
        ' Save and Close start visible but disabled.
        cmdSave.Visible = True
        cmdClose.Visible = True
        lbAdd.Visible = True
        tbAdd.Visible = True

        lbTarif.Visible = False
        cbTarif.Visible = False
        ' Only Enabled is reset here; cmdAdd.Visible, lbAdr and cbAdresse are not reset, so they
        ' keep what the designer or an earlier call set unless a branch below changes them.
        cmdAdd.Enabled = True
        lbJahr.Visible = False
        cmbJahr.Visible = False
        cmdPreisModellkopieren.Visible = False
        cmdSave.Enabled = False
        cmdClose.Enabled = False
        chkGueltigeAnzeigen.Visible = False
        cmbBereichsFilter.Visible = False
        lbFilterBereich.Visible = False

        cmbBereichsFilterTarif.Visible = False
        lbFilterBereichTarif.Visible = False

        lbFilterBereich.Text = "Bereich"

        ' Within EBB, the m_StammdatenLaden value picks between the node-type list and the EBB
        ' list. The latter also shows cbGruppe for choosing the Ebb type.
        If m_mode = ModeEnum.EBB Then
            If m_StammdatenLaden = StammdatenLaden.ebbtypen Then
                lbUeberschrift.Text = "Energiebuchhaltungstypen (Knoten)"
                Call einausblendenLBandTB(True, "Bezeichnung", False, "", False, "", False, "")
            ElseIf m_StammdatenLaden = StammdatenLaden.ebb Then
                cbGruppe.Width = 250
                Call einausblendenLBandTB(True, "Bezeichnung", False, "", True, "Ebb-Typen", False, "")
                lbUeberschrift.Text = "Energiebuchhaltungstypen"
                cbGruppe.DropDownStyle = ComboBoxStyle.DropDownList
            End If
            tbAdd.MaxLength = 50
        ElseIf m_mode = ModeEnum.Bezug Then
            lbUeberschrift.Text = "Bezugsgrößen-Wartung"
            tbAdd.MaxLength = 150
            tbZweiteTb.MaxLength = 10
            einausblendenLBandTB(True, "Bezeichnung", True, "Abkürzung", False, "", False, "")
        ElseIf m_mode = ModeEnum.Heizgradtage Then
            lbUeberschrift.Text = "Heizgradtage"
            ' einausblendenLBandTB hides cbGruppe and its label here. The lines below make them
            ' visible again, so they must stay after this call.
            einausblendenLBandTB(False, "", False, "", False, "", False, "")
            tbAdd.MaxLength = 33
            tbZweiteTb.MaxLength = 4
            lbAdr.Visible = True
            cbAdresse.Visible = True
            cbAdresse.DropDownStyle = ComboBoxStyle.DropDown 'Adresse soll eingebbar sein
            lbAdr.Text = "Filtern / Hinzufügen Adressen "
            cbGruppe.Visible = True
            ' DropDown (unlike DropDownList) lets the user type a value into the combo, which this
            ' mode uses for both the address and the year combo.
            cbGruppe.DropDownStyle = ComboBoxStyle.DropDown
            lbGruppeCB.Text = "Jahr"
            lbGruppeCB.Visible = True
            cbGruppe.Width = 120
        ElseIf m_mode = ModeEnum.Versorger Then 'ModeEnum als Version bzw. Name Energieversorgerwartung
            lbUeberschrift.Text = "Energieversorger Wartung"
            einausblendenLBandTB(True, "Name", False, "", False, "", False, "")
            tbAdd.MaxLength = 50

        ElseIf m_mode = ModeEnum.Vertraege Then
            lbUeberschrift.Text = "Vertrags-Wartung"
            einausblendenLBandTB(True, "Vertragsbezeichnung", True, "Vertragsnummer", True, "Versorger", False, "")
            tbAdd.MaxLength = 50
            tbZweiteTb.MaxLength = 50
            cbGruppe.Width = 220
            cbGruppe.DropDownStyle = ComboBoxStyle.DropDownList
        ElseIf m_mode = ModeEnum.Energietraeger Then
            einausblendenLBandTB(True, "Bezeichnung", False, "", True, "Gruppe", False, "")
            tbAdd.MaxLength = 100
            cbGruppe.DropDownStyle = ComboBoxStyle.DropDownList

        ElseIf m_mode = ModeEnum.EnergietraegerGruppen Then
            lbUeberschrift.Text = "Energieträger -  Gruppen bearbeiten"
            einausblendenLBandTB(True, "Obergruppenname", True, "Beschreibung", False, "", True, "Abkürzung")

        ElseIf m_mode = ModeEnum.EnergietraegerGruppenZuweisung Then
            ' Only the group combo is shown and cmdAdd is hidden. In this mode the user assigns
            ' entries to existing groups and adds no new ones.
            einausblendenLBandTB(False, "", False, "", True, "Obergruppenname", False, "")
            cbGruppe.DropDownStyle = ComboBoxStyle.DropDownList
            cmdAdd.Visible = False
            cmdAdd.Enabled = False
        ElseIf m_mode = ModeEnum.EnergietraegerEinheiten Then
            einausblendenLBandTB(True, "Bezeichnung", True, "Beschreibung", False, "", True, "Einheit")

        ElseIf m_mode = ModeEnum.EnergietraegerEinheitenZuweisung Then
            einausblendenLBandTB(False, "", False, "", True, "Einheiten", False, "")
            cbGruppe.DropDownStyle = ComboBoxStyle.DropDownList
            cmdAdd.Visible = False

        ElseIf m_mode = ModeEnum.EnergietraegerEmission Then
            einausblendenLBandTB(True, "Bezeichnung", True, "Beschreibung", False, "", True, "Einheit")

        ElseIf m_mode = ModeEnum.EnergietraegerEmissionZuweisung Then
            ' As in Heizgradtage, cbGruppe is shown after the helper call has hidden it. The first
            ' text box is reused to take the target year for "Werte Kopieren".
            einausblendenLBandTB(True, "ins Jahr kopieren", False, "", False, "", False, "")
            lbAdr.Visible = True
            lbAdr.Text = "Jahr"
            cbAdresse.Visible = True
            cmdAdd.Visible = True
            cmdAdd.Text = "Werte Kopieren"
            cmdAdd.Width = 100
            cbGruppe.Visible = True
            lbGruppeCB.Text = "Emission"
            lbGruppeCB.Visible = True
            cbGruppe.DropDownStyle = ComboBoxStyle.DropDownList


        ElseIf m_mode = ModeEnum.TarifArikel Then    'Tarifwartung / Artikelwartung / Modellwartung
            ' The heading shows the group name that EMMain.GetGruppennameByID returns for m_grpid.
            lbUeberschrift.Text = "Tarife/Artikel (" & EMMain.GetGruppennameByID(m_grpid) & ")"
            einausblendenLBandTB(True, "Name", True, "Kurzbezeichnung", False, "", False, "")
            lbFilterBereich.Visible = True
            cmbBereichsFilter.Visible = True

        ElseIf m_mode = ModeEnum.TarifeModelle Then    'Tarifwartung / Artikelwartung / Modellwartung
            lbUeberschrift.Text = "Tarife/Modelle (" & EMMain.GetGruppennameByID(m_grpid) & ")"
            einausblendenLBandTB(True, "Bezeichnung", True, "Abkürzung", False, "", False, "")
            lbFilterBereich.Visible = True
            cmbBereichsFilter.Visible = True

            'Sichtbarkeit Artikel-/Preiseingabe Leerzeile
        ElseIf m_mode = ModeEnum.ArtikelPreise Then
            lbUeberschrift.Text = "Tarife/Gruppe (" & EMMain.GetGruppennameByID(m_grpid) & ")"
            ' The helper labels cbGruppe "Lieferantenfilter". In this mode every combo becomes a
            ' read-only filter for a grid that is itself read-only.
            einausblendenLBandTB(False, "", False, "", True, "Lieferantenfilter", False, "")
            lbTarif.Visible = True
            cbTarif.Visible = True

            dgStamm.ReadOnly = True
            ' Save and Close are hidden in this mode because dgStamm is set to ReadOnly just
            ' above.
            cmdSave.Visible = False
            cmdClose.Visible = False
            lbAdr.Visible = True
            lbAdr.Text = "Artikelfilter"
            lbTarif.Text = "Tariffilter"
            cbAdresse.Visible = True 'Adressencombo

            cbGruppe.DropDownStyle = ComboBoxStyle.DropDownList
            cbAdresse.DropDownStyle = ComboBoxStyle.DropDownList
            cbTarif.DropDownStyle = ComboBoxStyle.DropDownList

            ' Width is an Integer; the string "250" is converted at runtime.
            cbTarif.Width = "250"
            lbJahr.Visible = True
            cmbJahr.Visible = True
            lbFilterBereich.Text = "Bereich Artikel"
            lbFilterBereich.Visible = True
            cmbBereichsFilter.Visible = True
            lbFilterBereichTarif.Visible = True
            cmbBereichsFilterTarif.Visible = True
            chkGueltigeAnzeigen.Visible = True
            cmdPreisModellkopieren.Visible = True

            'Sichtbarkeit Artikel-/Preiseingabe Leerzeile Ende

        ElseIf m_mode = ModeEnum.BearbeiterZaehler Then
            lbUeberschrift.Text = "Bearbeiter"
            einausblendenLBandTB(True, "Bearbeiter: ", False, "", False, "", False, "")

            'Filter bzgl. fehlender Ebb-ID - Obj-ID
        ElseIf m_mode = ModeEnum.Liegenschaft2Ebb Then
            lbUeberschrift.Text = "Liegenschaft zu EBB-Bereich"
            ' The first text box is hidden, yet MaxLength is still set for it below; the second
            ' box takes the Obj-ID with at most 3 characters.
            einausblendenLBandTB(False, "", True, "Obj-ID", True, "EBB Bereich", False, "")
            cbGruppe.DropDownStyle = ComboBoxStyle.DropDownList

            cbGruppe.Width = 180

            lbAdr.Visible = True
            lbAdr.Text = "Standort"
            cbAdresse.Visible = True
            cbAdresse.Width = 180

            tbAdd.MaxLength = 6
            tbZweiteTb.MaxLength = 3

        ElseIf m_mode = ModeEnum.EBBID_LIEG_Pruefung Then
            lbUeberschrift.Text = "Überprüfung fehlende Zuweisungen Ebb-ID - LiegID"
            einausblendenLBandTB(False, "", False, "", False, "", False, "")
            cmdAdd.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Takes the visibility and caption for four label/input pairs: the first text box, the second
    ''' text box, cbGruppe, and the abbreviation box. Each pair's label and input get the same
    ''' visibility.
    ''' </summary>
    Private Sub einausblendenLBandTB(ByVal ErsteTbVisible As Boolean, ByVal ErsteTbText As String, ByVal ZweiteTbVisible As Boolean, ByVal ZweiteTbText As String, ByVal CbVisible As Boolean, ByVal TextCB As String, ByVal tbabkVisible As Boolean, ByVal TextTbabk As String)
        Try
            lbAdd.Visible = ErsteTbVisible
            lbAdd.Text = ErsteTbText
            tbAdd.Visible = ErsteTbVisible

            lbZweiterlabel.Visible = ZweiteTbVisible
            lbZweiterlabel.Text = ZweiteTbText
            tbZweiteTb.Visible = ZweiteTbVisible

            cbGruppe.Visible = CbVisible
            lbGruppeCB.Visible = CbVisible
            lbGruppeCB.Text = TextCB

            tbAbk.Visible = tbabkVisible
            lbAbk.Visible = tbabkVisible
            lbAbk.Text = TextTbabk

        Catch ex As Exception

        End Try
    End Sub

    Private Sub LoadDgStruktur()
        Try
            ' Each call rebuilds the grid from nothing. The three hidden columns colID, colCnt
            ' (bound to "cnt") and colCntTyp (bound to "cnttyp") are added first in every mode, so
            ' the mode-specific columns always start at index 3. An exception is reported, and a
            ' failure partway leaves the grid with only the columns added so far.
            dgStamm.Columns.Clear()

            dgStamm.Columns.Add("colID", "")
            dgStamm.Columns("colID").Visible = False

            dgStamm.Columns.Add("colCnt", "")
            dgStamm.Columns("colCnt").DataPropertyName = "cnt"
            dgStamm.Columns("colCnt").Visible = False

            dgStamm.Columns.Add("colCntTyp", "")
            dgStamm.Columns("colCntTyp").DataPropertyName = "cnttyp"
            dgStamm.Columns("colCntTyp").Visible = False

            ' Each mode adds its own columns after the three hidden ones. A mode without a branch
            ' here gets only those three columns.
            If m_mode = ModeEnum.EBB Then
                ColumnsEBB()
            ElseIf m_mode = ModeEnum.Bezug Then
                ColumnsBezug()
            ElseIf m_mode = ModeEnum.Energietraeger Then
                ColumnsEnergietraeger()
            ElseIf m_mode = ModeEnum.EnergietraegerGruppen Then
                ColumnsEnergietraegerGruppen()
            ElseIf m_mode = ModeEnum.EnergietraegerGruppenZuweisung Then
                ColumnsEnergietraegerGruppenZuweisung()
            ElseIf m_mode = ModeEnum.EnergietraegerEinheiten Then
                ColumnsEnergietraegerEinheiten()
            ElseIf m_mode = ModeEnum.EnergietraegerEinheitenZuweisung Then
                ColumnsEnergietraegerEinheitenZuweisung()
            ElseIf m_mode = ModeEnum.EnergietraegerEmission Then
                ColumnsEnergietraegerEmission()
            ElseIf m_mode = ModeEnum.EnergietraegerEmissionZuweisung Then
                ColumsnEnergietraegerEmissionZuweisung()
            ElseIf m_mode = ModeEnum.Heizgradtage Then
                ColumnsHeizgradtage()
                ' Heizgradtage and ArtikelPreise also load their filter combos here, after the
                ' columns exist.
                LoadCombosHeizgradtage()

            ElseIf m_mode = ModeEnum.Versorger Then
                ColumnsVersorger()

            ElseIf m_mode = ModeEnum.Vertraege Then
                ColumnsVertraege()

            ElseIf m_mode = ModeEnum.TarifArikel Then
                ColumnsTarifeArtikel()

            ElseIf m_mode = ModeEnum.TarifeModelle Then
                ColumnsTarifeModelle()

            ElseIf m_mode = ModeEnum.ArtikelPreise Then
                ColumnsArtikelPreise()
                LoadCombosArtikelPreise()

            ElseIf m_mode = ModeEnum.BearbeiterZaehler Then
                ColumnsBearbeiterZaehler()

                'Filter bzgl. fehlender Ebb-ID - Obj-ID
            ElseIf m_mode = ModeEnum.Liegenschaft2Ebb Then
                ColumnsLiegenschaft2Ebb()
                'Filter bzgl. fehlender Ebb-ID <-> Obj-ID

            ElseIf m_mode = ModeEnum.EBBID_LIEG_Pruefung Then
                ColumsnEBBIDLIEGPruef()
            End If

            ' Registration runs only when all column building has succeeded. It runs again on
            ' every rebuild, because each call starts from an empty grid.
            DataGridViewServiceProvider.Register(dgStamm)
        Catch ex As Exception
            LogHandler.ShowError(GetType(ucStammdaten), "Fehler beim Aufbau der Tabelle " & ex.Message, ex)

        End Try
    End Sub



End Class
