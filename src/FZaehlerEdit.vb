''' <summary>
''' Editor of one meter's master data (t_em_zaehler), shown in place by ucZaehler and FVerbrauch.
''' Speichern writes the row, sets DialogResult OK and closes; Schließen closes without saving.
''' Sum meters get their summed meters in FZaehleraufsummierung, sub-meters are linked in
''' FZaehlerMehrfach.
''' </summary>
Public Class FZaehlerEdit
    ''' <summary>
    ''' Data source used for all queries, for the update in cmdSave_Click, and handed on to the two
    ''' child dialogs.
    ''' </summary>
    Private m_datasource As TORTERIO.XMLStructure.TORTERIODataSource
    ''' <summary>
    ''' Key of the edited row: it drives the load query, it is the only WHERE condition of the
    ''' update, and it is removed from the successor and sub-meter lists.
    ''' </summary>
    Private m_ZaehlerId As Integer
    ''' <summary>
    ''' Group that limits the energy-source and tariff lists and that FZaehleraufsummierung
    ''' receives; the supplier list is not filtered by it.
    ''' </summary>
    Private m_GrpId As Integer
    Private m_EbbId As Integer

    Public Sub New(ByVal ds As TORTERIO.XMLStructure.TORTERIODataSource, ByVal ZaehlerId As Integer, ByVal GrpId As Integer, ByVal EbbId As Integer, ByVal EbbName As String)

        ' Dieser Aufruf ist für die Designerunterstützung erforderlich.
        InitializeComponent()

        m_datasource = ds
        m_ZaehlerId = ZaehlerId
        m_GrpId = GrpId
        ' The EBB whose meters fill the successor and sub-meter lists.
        m_EbbId = EbbId
        lbUeberschrift.Text = "Zähler bearbeiten für den EBB: " & EbbName
        ' Without write permission for Energiemanagement the form still loads and shows
        ' everything, but it cannot be saved.
        cmdSave.Enabled = TORTERIO.DRARALIOSecurityProvider.GetInheritedSecPolicy("Energiemanagement").AllowWrite
    End Sub

    Private Sub FZaehlerEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The lookup lists are filled before the row is read, because SetzenCombo can only
            ' select values that are already bound.
            FuellenCombo(cbEnergietraeger, m_datasource.RunQuery("select ent_id,name from t_em_energie where gruppe = @grp order by name", {m_datasource.GetNewParameter("grp", m_GrpId)}), "ent_id", "name")
            FuellenCombo(cbTarif, m_datasource.RunQuery("select tarif_id,tarifabkuerz + ' / ' + bezeichnung as tarifkurzlang from t_em_tarif where gruppe = @grp order by tarifabkuerz", {m_datasource.GetNewParameter("grp", m_GrpId)}), "tarif_id", "tarifkurzlang")
            FuellenCombo(cbVersorger, m_datasource.RunQuery("select versorger_id,name from t_em_versorger order by name"), "versorger_id", "name")
            ' The meter itself is left out, so it cannot become its own successor.
            Dim zaehler As DataTable = Dblayer.GetZaehlerdatenToEBB(m_datasource, m_EbbId, False, "Bitte wählen")
            TORTERIO.BLL.FMEnergiemanagement.RemoveCurrentZaehler(zaehler, m_ZaehlerId)
            FuellenCombo(cbNachfolger, zaehler, "zaehler_id", "zaehlerbeschreibung")
            ' A copy is bound because FuellenCombo inserts its placeholder row into the table it
            ' gets; sharing one table would insert that row twice and link both boxes to one
            ' selection.
            FuellenCombo(cbSubzaehler, zaehler.Copy, "zaehler_id", "zaehlerbeschreibung")

            ' When no row matches, every control keeps its designer default.
            Dim dt As DataTable = m_datasource.RunQuery("select * from t_em_zaehler where zaehler_id = @id", {m_datasource.GetNewParameter("id", m_ZaehlerId)})
            If dt.Rows.Count > 0 Then
                Dim row As DataRow = dt.Rows(0)
                tbZaehlerNr.Text = row("zaehler_nr").ToString
                tbZaehlerName.Text = row("zaehler_name").ToString
                tbKennNr.Text = row("kennnr").ToString
                tbZaehlpunkt.Text = row("zaehlpunkt").ToString
                tbRse.Text = row("rse").ToString
                tbEinheit.Text = row("einheit").ToString
                tbZaehlerArt.Text = row("zaehler_art").ToString
                tbKonstante.Text = row("konstante").ToString
                tbJahreswert.Text = row("jahreswert_geschaetzt").ToString
                tbPidxUid.Text = row("pidx_uid").ToString
                cbPeriode.Text = row("zaehler_periode").ToString
                SetzenCombo(cbEnergietraeger, row("energietraeger"))
                SetzenCombo(cbTarif, row("tarif_id"))
                SetzenCombo(cbVersorger, row("versorger_id"))
                SetzenCombo(cbNachfolger, row("nachfolgezaehler"))
                SetzenCombo(cbSubzaehler, row("subzaehler_id"))
                ' DBNull.ToString gives "", so a missing date leaves the picker unticked.
                SetzenDatum(dtpBeginn, row("datum_beginn").ToString)
                SetzenDatum(dtpEnde, row("datum_ende").ToString)
                chkZaehlJa.Checked = row("zaehl_ja").ToString = "J"
                chkZaehlMeJa.Checked = row("zaehl_me_ja").ToString = "J"
                ' NULL flags read as unticked.
                chkManuelleEnde.Checked = Not IsDBNull(row("manuelleendeeingabe")) AndAlso CBool(row("manuelleendeeingabe"))
                chkWetter.Checked = Not IsDBNull(row("wetterabhaengig")) AndAlso CBool(row("wetterabhaengig"))
                chkSummenzaehler.Checked = Not IsDBNull(row("issummenzaehler")) AndAlso CBool(row("issummenzaehler"))
            End If
            ' Set here as well, because assigning Checked to its current value raises no
            ' CheckedChanged.
            cmdAufsummierung.Enabled = chkSummenzaehler.Checked
        Catch ex As Exception
            MsgBox("Fehler beim Laden des Zählers. " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Binds dt with a first entry "Bitte wählen" of value -1, which stands for no selection.
    ''' </summary>
    Private Shared Sub FuellenCombo(ByVal cb As ComboBox, ByVal dt As DataTable, ByVal valueMember As String, ByVal displayMember As String)
        ' The table passed in is changed in place, so each table must be bound only once.
        Dim dr As DataRow = dt.NewRow
        dr(valueMember) = -1
        dr(displayMember) = "Bitte wählen"
        dt.Rows.InsertAt(dr, 0)
        cb.ValueMember = valueMember
        cb.DisplayMember = displayMember
        cb.DataSource = dt
    End Sub

    Private Shared Sub SetzenCombo(ByVal cb As ComboBox, ByVal wert As Object)
        ' A stored 0 is shown like NULL, as the placeholder; a value that is not numeric throws,
        ' and FZaehlerEdit_Load reports it.
        If IsDBNull(wert) OrElse CInt(wert) = 0 Then
            cb.SelectedValue = -1
        Else
            cb.SelectedValue = CInt(wert)
        End If
    End Sub

    ''' <summary>
    ''' No selection is stored as NULL, except for subzaehler_id, where 0 means none.
    ''' </summary>
    Private Shared Function ComboWert(ByVal cb As ComboBox) As Object
        ' SelectedValue is Nothing while nothing is bound or selected; both cases and the
        ' placeholder -1 map to DBNull.
        If cb.SelectedValue Is Nothing OrElse CInt(cb.SelectedValue) = -1 Then Return DBNull.Value
        Return cb.SelectedValue
    End Function

    ''' <summary>
    ''' Dates are stored as text yyyyMMddHHmm; an unticked picker stands for an empty date.
    ''' </summary>
    Private Shared Sub SetzenDatum(ByVal dtp As DateTimePicker, ByVal wert As String)
        ' Only the first 8 characters are read, so the time part of a 12-character value is
        ' ignored; text shorter than 8 characters counts as no date.
        dtp.Checked = wert.Length >= 8
        If dtp.Checked Then dtp.Value = DateTime.ParseExact(wert.Substring(0, 8), "yyyyMMdd", Globalization.CultureInfo.InvariantCulture)
    End Sub

    Private Shared Function DatumWert(ByVal dtp As DateTimePicker) As String
        If Not dtp.Checked Then Return ""
        ' The fixed "0000" rebuilds the 12-character yyyyMMddHHmm form, so any stored time of day
        ' becomes midnight after a save.
        Return dtp.Value.ToString("yyyyMMdd") & "0000"
    End Function

    ''' <summary>
    ''' An empty box is stored as NULL; a decimal comma is read as a point.
    ''' </summary>
    Private Shared Function ZahlWert(ByVal tb As TextBox) As Object
        If tb.Text.Trim = String.Empty Then Return DBNull.Value
        ' For example, "0,25" becomes 0.25. Text that does not parse throws; cmdSave_Click reports
        ' it and nothing is written.
        Return Double.Parse(tb.Text.Replace(",", "."), Globalization.CultureInfo.InvariantCulture)
    End Function

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Try
            Dim mng As New TORTERIO.BLL.InsertUpateManager(m_datasource, "t_em_zaehler")
            mng.AddDataParameter("zaehler_nr", tbZaehlerNr.Text)
            mng.AddDataParameter("zaehler_name", tbZaehlerName.Text)
            mng.AddDataParameter("kennnr", tbKennNr.Text)
            mng.AddDataParameter("zaehlpunkt", tbZaehlpunkt.Text)
            mng.AddDataParameter("rse", tbRse.Text)
            mng.AddDataParameter("einheit", tbEinheit.Text)
            mng.AddDataParameter("zaehler_art", tbZaehlerArt.Text)
            mng.AddDataParameter("konstante", ZahlWert(tbKonstante))
            mng.AddDataParameter("jahreswert_geschaetzt", ZahlWert(tbJahreswert))
            mng.AddDataParameter("pidx_uid", tbPidxUid.Text)
            ' A period such as "12" is stored as 12; free text or an empty box is stored as NULL.
            If IsNumeric(cbPeriode.Text) Then
                mng.AddDataParameter("zaehler_periode", CInt(cbPeriode.Text))
            Else
                mng.AddDataParameter("zaehler_periode", DBNull.Value)
            End If
            mng.AddDataParameter("energietraeger", ComboWert(cbEnergietraeger))
            mng.AddDataParameter("tarif_id", ComboWert(cbTarif))
            mng.AddDataParameter("versorger_id", ComboWert(cbVersorger))
            mng.AddDataParameter("nachfolgezaehler", ComboWert(cbNachfolger))
            ' The placeholder -1 is written as 0, to match SetzenCombo, which shows 0 as no
            ' selection.
            mng.AddDataParameter("subzaehler_id", If(CInt(cbSubzaehler.SelectedValue) = -1, 0, CInt(cbSubzaehler.SelectedValue)))
            mng.AddDataParameter("datum_beginn", DatumWert(dtpBeginn))
            mng.AddDataParameter("datum_ende", DatumWert(dtpEnde))
            ' Stored as "J" or "N", matching the comparison with "J" on load.
            mng.AddDataParameter("zaehl_ja", If(chkZaehlJa.Checked, "J", "N"))
            mng.AddDataParameter("zaehl_me_ja", If(chkZaehlMeJa.Checked, "J", "N"))
            mng.AddDataParameter("manuelleendeeingabe", chkManuelleEnde.Checked)
            mng.AddDataParameter("wetterabhaengig", chkWetter.Checked)
            mng.AddDataParameter("issummenzaehler", chkSummenzaehler.Checked)
            ' Only an update of the existing row is done; this form never inserts a meter.
            mng.AddWhereParameter("zaehler_id", m_ZaehlerId)
            mng.PerformUpdate()

            ' OK tells the caller that data changed; on an exception this is skipped and the form
            ' stays open with the input intact.
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            MsgBox("Fehler beim Speichern des Zählers. " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        ' DialogResult is left other than OK, so the caller sees no save.
        Me.Close()
    End Sub

    Private Sub chkSummenzaehler_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSummenzaehler.CheckedChanged
        ' The summing dialog is only reachable for sum meters.
        cmdAufsummierung.Enabled = chkSummenzaehler.Checked
    End Sub

    Private Sub cmdAufsummierung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAufsummierung.Click
        ' Opened modally on the stored meter ID; unsaved edits in this form are not passed along.
        Dim f As New FZaehleraufsummierung(m_datasource, m_GrpId, m_ZaehlerId)
        f.StartPosition = FormStartPosition.CenterParent
        f.ShowDialog()
    End Sub

    Private Sub cmdMehrfach_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMehrfach.Click
        ' Sub-meter links are kept by FZaehlerMehrfach itself and are not part of this form's
        ' save.
        Dim f As New FZaehlerMehrfach(m_datasource, m_ZaehlerId)
        f.StartPosition = FormStartPosition.CenterParent
        f.ShowDialog()
    End Sub

    ''' <summary>
    ''' Telephone number of a person from the host's phone book, e.g. "12345 / 67", or "" when
    ''' the personnel number has no entry.
    ''' </summary>
    Public Shared Function LadenTelNr(ByVal ds As TORTERIO.XMLStructure.TORTERIODataSource, ByVal pnr As String) As String
        Try
            ' Single quotes in the personnel number are doubled so the value stays one SQL string
            ' literal.
            Dim sSQL As String = "select * from ixtelefonbuch where pnr='" & Replace(pnr, "'", "''") & "'"
            Dim dt As DataTable = ds.RunQuery(sSQL)

            If dt.Rows.Count > 0 Then
                Dim dr As DataRow = dt.Rows(0)
                ' Only the first matching row is used, e.g. "12345 / 67".
                Return dr.Item("hauptnummer").ToString & " / " & dr.Item("klappe")
            Else
                Return ""
            End If
        Catch ex As Exception
            ' On error the user sees a message and the caller gets "", the same as for a missing
            ' entry.
            MsgBox("Fehler beim Laden der Telefonnummer. " & ex.Message, MsgBoxStyle.Exclamation)
            Return ""
        End Try

    End Function

End Class
