' Lets a user create or edit one row of t_em_tarif_preise for a group. On Load the supplier,
' meter, tariff and tariff-filter combos are filled from SQL queries, and in edit mode the stored
' row is copied into the controls. Every combo built here gets a leading "Bitte wählen" row with
' value -1. Later edits enable the save buttons, but only under the write permission of the
' inherited security policy, and those buttons' Enabled state is what the close handlers treat as
' "unsaved". Speichern checks the inputs, turns dates into yyyyMMdd0000 strings and hands
' everything to Dblayer.InsertUpdateIntoTarifPreise, and sets DialogResult to OK only after a
' write.
Imports TORTERIO.XMLStructure
Imports TORTERIO

Public Class FArtikelPreisEdit
    Private m_PreisID As Integer
    Private m_datasource As TORTERIODataSource
    Private m_dt As DataTable
    Private m_grpID As Integer
    ''' <summary>
    ''' The date text boxes are filled in this format, and Speichern depends on it by reading the
    ''' day from positions 0-1, the month from 3-4 and the year from 6-9.
    ''' </summary>
    Public Const DateTimeFormatStr As String = "dd-MM-yyyy"
    Private m_status As StatusEnum
    Private m_UID As Integer = -1
    Private m_secPolicy As DRARALIOSecurityPolicy
    ''' <summary>
    ''' A value of 0 means no preset tariff filter. A positive id is selected in cmbArtikelFilter on
    ''' Load and switches the article filter on.
    ''' </summary>
    Private m_TarifIDFuerFilter As Integer = 0
    Public Sub New(ByVal ds As TORTERIODataSource, ByVal Preis_id As Integer, ByVal grpID As Integer, ByVal status As StatusEnum, ByVal TarifIDFuerFilter As Integer)
        InitializeComponent()
        m_datasource = ds
        m_PreisID = Preis_id
        m_grpID = grpID
        m_status = status
        m_UID = DRARALIOSecurityProvider.CurrentUser.ID
        ' AllowWrite on this policy decides whether the change handlers may enable cmdSave and
        ' cmdAbschliessen.
        m_secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicy("Energiemanagement")
        m_TarifIDFuerFilter = TarifIDFuerFilter
    End Sub


    Private Sub FArtikelPreisEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The lookup combos are filled before LoadDaten so its SelectedValue assignments can
            ' find their items. Binding the filter combo here also fills cbArtikel through the
            ' filter's SelectedIndexChanged handler, so the article list exists before it is
            ' selected.
            LoadTarifFilter()
            loadLieferanten()
            loadZaehler()
            loadTarif()
            If m_status = StatusEnum.edit Then
                LoadDaten()
                lbueberschrift.Text = "Artikelwartung (bearbeiten)"
            Else
                lbueberschrift.Text = "Artikelwartung (erstellen)"
                FEnergieEdit.LoadLookupCombo("PreisFaktor", cmbPreisfaktor, m_datasource, "short", "long")
                cmbPreisfaktor.SelectedValue = "Bitte wählen"
            End If
            cbDuplizieren.Text = "Nein"
            If m_TarifIDFuerFilter > 0 Then
                ' Changing the filter and checking chkFilter both rebind cbArtikel through
                ' loadArtikel, which drops its selection. The earlier choice is saved here and put
                ' back afterwards.
                Dim artikelAuswahl As Object = cbArtikel.SelectedValue
                cmbArtikelFilter.SelectedValue = m_TarifIDFuerFilter
                chkFilter.Checked = True
                If artikelAuswahl IsNot Nothing Then
                    cbArtikel.SelectedValue = artikelAuswahl
                End If
            End If
            ' Filling the controls above raises the TextChanged and SelectedIndexChanged handlers,
            ' which enable these buttons. Turning them off again makes the form open with no
            ' pending changes.
            cmdSave.Enabled = False
            cmdAbschliessen.Enabled = False

        Catch ex As Exception

        End Try
    End Sub
    Private Sub LoadDaten()
        Try
            ' Rows(0) throws when no row has this preis_id, and the Catch then shows the load
            ' error.
            Dim sql As String = "select * from t_em_tarif_preise where preis_id =" & m_PreisID
            Dim row As DataRow = m_datasource.RunQuery(sql).Rows(0)
            tbPreis.Text = row.Item("preis").ToString
            ' Values shorter than 8 characters are skipped. Setting the picker raises
            ' dtp1_ValueChanged, and that handler is what writes tbDatumAb.
            If Not row.Item("zeit_von").ToString = String.Empty AndAlso row.Item("zeit_von").ToString.Length >= 8 Then
                dtp1.Value = CDate(ucStammdaten.DatumChanged(row.Item("zeit_von").ToString))
            End If
            If Not row.Item("zeit_bis").ToString = String.Empty AndAlso row.Item("zeit_bis").ToString.Length >= 8 Then
                dtp2.Value = CDate(ucStammdaten.DatumChanged(row.Item("zeit_bis").ToString))
            End If
            cbArtikel.SelectedValue = row.Item("artikel_id")
            cbLieferant.SelectedValue = row.Item("versorger_id")
            cbTarif.SelectedValue = row.Item("tarif_id")
            cbZaehler.SelectedValue = row.Item("zaehler_id")
            ' The PreisFaktor lookup has to be bound before its stored value can be selected. A
            ' DBNull factor falls back to the placeholder.
            FEnergieEdit.LoadLookupCombo("PreisFaktor", cmbPreisfaktor, m_datasource, "short", "long")
            If IsDBNull(row.Item("preisfaktor")) = False Then
                cmbPreisfaktor.SelectedValue = row.Item("preisfaktor")
            Else
                cmbPreisfaktor.SelectedValue = "Bitte wählen"
            End If
        Catch
            MsgBox("Fehler beim laden der Daten", MsgBoxStyle.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Shows the picture box that opens the PreisFaktor lookup editor only when the policy allows
    ''' writing.
    ''' </summary>
    Private Sub LoadBerechtigung()
        Try
            If m_secPolicy.AllowWrite Then
                pbPreisfaktor.Visible = True
            Else
                pbPreisfaktor.Visible = False
            End If
        Catch ex As Exception
            LogHandler.ShowError(GetType(FArtikelPreisEdit), "Fehler " & ex.Message, ex)
        End Try
    End Sub
    Private Sub LoadTarifFilter()
        Try
            ' The display text is "tarifabkuerz - bezeichnung". Only tariffs of the current group
            ' are listed.
            Dim sql As String = "select *,tarifabkuerz + ' - ' + bezeichnung as tarifname from t_em_tarif where gruppe=" & m_grpID
            Dim dt As DataTable = m_datasource.RunQuery(sql)
            cmbArtikelFilter.DisplayMember = "tarifname"
            cmbArtikelFilter.ValueMember = "tarif_id"
            ' DisplayMember and ValueMember are set before DataSource, so the SelectedIndexChanged
            ' raised by binding already returns tarif_id values to loadArtikel.
            cmbArtikelFilter.DataSource = dt
            If m_status = StatusEnum.edit Then
                Dim sqlPreis As String = "select * from t_em_tarif_preise where preis_id =" & m_PreisID
                Dim row As DataRow = m_datasource.RunQuery(sqlPreis).Rows(0)
                ' In edit mode the filter is preset to a tariff that contains the stored article.
                ' If the article belongs to several tariffs, the first row returned wins, because
                ' the query has no ORDER BY.
                sql = "select * from t_em_tarif_artikel where artikel_id=" & row.Item("artikel_id")
                dt = m_datasource.RunQuery(sql)
                If dt.Rows.Count > 0 Then
                    cmbArtikelFilter.SelectedValue = dt.Rows(0).Item("tarif_id")
                End If
            End If
        Catch ex As Exception
            LogHandler.ShowError(GetType(FArtikelPreisEdit), "Fehler " & ex.Message, ex)
        End Try
    End Sub

    Private Sub loadArtikel()
        Try
            ' isnull keeps a missing part from turning the whole "kurzname / name / bereich" label
            ' into NULL.
            Dim sql = " SELECT artikel_id , isnull(kurzname,'') + ' / ' + isnull(name,'') + ' / ' + isnull(bereich,'')  as bezeichnung FROM T_EM_ARTIKEL where gruppe=" & m_grpID & vbNewLine
            ' With the filter on, only articles linked to the chosen tariff through
            ' T_EM_TARIF_ARTIKEL are listed.
            If chkFilter.Checked = True Then
                sql = sql & " and ARTIKEL_ID in (Select ARTIKEL_ID from T_EM_TARIF_ARTIKEL where TARIF_ID=" & cmbArtikelFilter.SelectedValue & ")"
            End If
            sql = sql & "order by bezeichnung"
            Dim dt As DataTable = m_datasource.RunQuery(sql)
            cbArtikel.ValueMember = "artikel_id"
            cbArtikel.DisplayMember = "bezeichnung"
            ' The placeholder row is inserted after the query runs, so the ORDER BY cannot move it
            ' away from index 0. Its value of -1 is what Speichern treats as "nothing chosen".
            Dim dr As DataRow = dt.NewRow
            dr.Item("artikel_id") = -1
            dr.Item("bezeichnung") = "Bitte wählen"
            dt.Rows.InsertAt(dr, 0)
            cbArtikel.DataSource = dt
        Catch
            MsgBox("Fehler beim Befüllen der Combo(Artikel)", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub loadLieferanten()
        Try
            ' plz is converted to varchar so it can be joined to the other strings. The column
            ' alias must match the DisplayMember set below.
            Dim sql = " SELECT versorger_id, isnull([name],'') + ', '+ isnull(adresse,'') + ', ' +  convert(varchar,isnull(plz,'')) + ', ' + isnull(ort,'') as displaymemeber FROM T_EM_VERSORGER order by [name]"
            Dim dt As DataTable = m_datasource.RunQuery(sql)
            cbLieferant.ValueMember = "versorger_id"
            cbLieferant.DisplayMember = "displaymemeber"
            Dim dr As DataRow = dt.NewRow
            dr.Item("versorger_id") = -1
            dr.Item("displaymemeber") = "Bitte wählen"
            dt.Rows.InsertAt(dr, 0)
            cbLieferant.DataSource = dt
        Catch
            MsgBox("Fehler beim Befüllen der Combo(Lieferanten)", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub loadTarif()
        Try
            Dim sql = " SELECT *,tarifabkuerz + ' / ' + bezeichnung  as Tarifkurzlang FROM T_EM_TARIF " & " where gruppe=" & m_grpID & " order by tarifabkuerz,bezeichnung "
            Dim dt As DataTable = m_datasource.RunQuery(sql)
            cbTarif.ValueMember = "Tarif_id"
            cbTarif.DisplayMember = "Tarifkurzlang"
            Dim dr As DataRow = dt.NewRow
            dr.Item("Tarif_id") = -1
            dr.Item("Tarifkurzlang") = "Bitte wählen"
            dt.Rows.InsertAt(dr, 0)
            cbTarif.DataSource = dt
        Catch
            MsgBox("Fehler beim Befüllen der Combo(Tarif)", MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub loadZaehler()
        Try
            ' Meters do not carry the group themselves here, so they are joined to t_em_ebb to
            ' filter by group.
            Dim sql As String = "SELECT zaehler_id,isnull(zaehler_nr,'') + ' / ' + isnull(zaehler_name,'') + ' / ' + isnull(bezeichnung,'') as displaymemeber FROM T_EM_ZAEHLER inner join t_em_ebb on t_em_zaehler.ebb_id = t_em_ebb.ebb_id where gruppe=" & m_grpID & " order by zaehler_nr,ZAEHLER_NAME"
            Dim dt As DataTable = m_datasource.RunQuery(sql)

            cbZaehler.ValueMember = "zaehler_id"
            cbZaehler.DisplayMember = "displaymemeber"

            Dim dr As DataRow = dt.NewRow
            dr.Item("zaehler_id") = -1
            dr.Item("displaymemeber") = "Bitte wählen"

            dt.Rows.InsertAt(dr, 0)
            cbZaehler.DataSource = dt

        Catch
            MsgBox("Fehler beim Befüllen der Combo(Zähler)", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' An empty value selects the placeholder text, and any failure while setting the selection is
    ''' ignored.
    ''' </summary>
    Private Sub SetzenCombos(ByVal wert As String, ByVal cb As ComboBox)
        Try
            If wert = String.Empty Then
                cb.SelectedValue = "Bitte wählen"
            Else
                cb.SelectedValue = wert
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Speichern()

    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        If cmdSave.Enabled = True Then
            ' cmdSave.Enabled serves as the unsaved-changes flag. "Yes" closes with OK only when
            ' the save succeeded; with "No" the changes are discarded.
            If MsgBox("Änderungen wurden noch nicht gespeichert. Wollen Sie vor dem Schließen speichern? ", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Speichern()
                If Me.DialogResult = Windows.Forms.DialogResult.OK Then
                    Me.Close()
                End If
            Else
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Closes only when Speichern actually wrote and set DialogResult to OK. Validation or database
    ''' errors leave the dialog open.
    ''' </summary>
    Private Sub cmdAbschliessen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAbschliessen.Click
        Speichern()
        If Me.DialogResult = Windows.Forms.DialogResult.OK Then
            Me.Close()
        End If
    End Sub
    Private Sub Speichern()
        Try
            'Abfragen ob Pflichtfelder gesetzt sind

            'Update je nach Status

            Dim txtZeitVon As String = ""
            Dim txtZeitBis As String = ""
            ' This flag gathers every validation failure, so all date messages are shown before
            ' the write is skipped.
            Dim Speichern As Boolean = True


            Dim dtDatumAb As DateTime
            Dim dtDatumbis As DateTime
            ' Only the length is checked. Non-digit parts or an impossible day or month make CInt
            ' or New DateTime throw, which ends in the generic save error. An empty box saves as
            ' an empty string and leaves dtDatumAb at DateTime's default value.
            If tbDatumAb.Text <> String.Empty Then
                If tbDatumAb.Text.Length = 10 Then
                    txtZeitVon = tbDatumAb.Text.ToString.Substring(6, 4) & tbDatumAb.Text.ToString.Substring(3, 2) & tbDatumAb.Text.ToString.Substring(0, 2) & "0000"
                    dtDatumAb = New DateTime(CInt(tbDatumAb.Text.ToString.Substring(6, 4)), CInt(tbDatumAb.Text.ToString.Substring(3, 2)), CInt(tbDatumAb.Text.ToString.Substring(0, 2)))
                Else
                    MsgBox("Datum(Datum Ab) muss im richtigen Format eingegeben werden.(DD-MM-YYYY)", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                    Speichern = False
                End If
            End If
            If tbDatumBis.Text <> String.Empty Then
                If tbDatumBis.Text.Length = 10 Then
                    txtZeitBis = tbDatumBis.Text.ToString.Substring(6, 4) & tbDatumBis.Text.ToString.Substring(3, 2) & tbDatumBis.Text.ToString.Substring(0, 2) & "0000"
                    dtDatumbis = New DateTime(CInt(tbDatumBis.Text.ToString.Substring(6, 4)), CInt(tbDatumBis.Text.ToString.Substring(3, 2)), CInt(tbDatumBis.Text.ToString.Substring(0, 2)))
                Else
                    MsgBox("Datum(Datum Bis) muss im richtigen Format eingegeben werden.(DD-MM-YYYY)", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                    Speichern = False
                End If
            End If
            ' An empty price is saved as 0 instead of failing the numeric check.
            If tbPreis.Text = String.Empty Then
                tbPreis.Text = CStr(0)
            End If
            ' An empty date stays at DateTime's minimum, which could falsely trigger this
            ' comparison. The inner check therefore reports an error only when both dates were
            ' entered.
            If dtDatumAb > dtDatumbis Then
                If tbDatumAb.Text <> String.Empty AndAlso tbDatumBis.Text <> String.Empty Then
                    MsgBox("Datum ab ist größer als Datum bis", MsgBoxStyle.Information)
                    Speichern = False
                End If
            End If

            ' Both the -1 placeholder and a missing selection are passed on as 0.
            Dim lieferant_id As Integer = 0
            If cbLieferant.SelectedValue IsNot Nothing Then
                If cbLieferant.SelectedValue <> -1 Then
                    lieferant_id = CInt(cbLieferant.SelectedValue)
                End If
            End If
            Dim artikel_id As Integer = 0
            If cbArtikel.SelectedValue IsNot Nothing Then
                If cbArtikel.SelectedValue <> -1 Then
                    artikel_id = CInt(cbArtikel.SelectedValue)
                End If
            End If
            Dim tarif_id As Integer = 0
            If cbTarif.SelectedValue IsNot Nothing Then
                If cbTarif.SelectedValue <> -1 Then
                    tarif_id = CInt(cbTarif.SelectedValue)
                End If
            End If
            Dim zaehler_id As Integer = 0
            If cbZaehler.SelectedValue IsNot Nothing Then
                If cbZaehler.SelectedValue <> -1 Then
                    zaehler_id = CInt(cbZaehler.SelectedValue)
                End If
            End If
            ' A factor of 1 is used when no PreisFaktor is chosen.
            Dim preisfaktor As Double = 1
            If cmbPreisfaktor.SelectedValue IsNot Nothing AndAlso cmbPreisfaktor.SelectedValue <> "Bitte wählen" Then
                preisfaktor = CDbl(cmbPreisfaktor.SelectedValue)
            End If


            ' The numeric price check runs separately from the date flag, and a failure only marks
            ' tbPreis through Error1.
            If ErrorProvider() = True Then
                If Speichern Then

                    ' The status, group and preis_id from the constructor are passed along with
                    ' the collected values.
                    Dblayer.InsertUpdateIntoTarifPreise(m_datasource, m_status, m_grpID, artikel_id, lieferant_id, tarif_id, zaehler_id, txtZeitVon, txtZeitBis, CDbl(tbPreis.Text), m_PreisID, preisfaktor)
                    ' With "Ja" a second row is written with StatusEnum.neu, using the same
                    ' article, supplier, tariff, meter, price and factor. Its start is the day
                    ' after the entered end date, written as yyyyMMdd0000 in the invariant
                    ' culture, and it has no end. Without an end date both the start and the end
                    ' of the second row are empty.
                    If cbDuplizieren.Text = "Ja" Then
                        Dim neuesDatumBis As String = ""
                        If tbDatumBis.Text.Length = 10 Then
                            Dim bis As Date
                            bis = dtDatumbis
                            bis = bis.AddDays(1) 'Hier ist 1 und nicht 0 gefragt
                            neuesDatumBis = bis.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture) & "0000"
                        Else
                            neuesDatumBis = ""
                        End If
                        Dblayer.InsertUpdateIntoTarifPreise(m_datasource, StatusEnum.neu, m_grpID, artikel_id, lieferant_id, tarif_id, zaehler_id, neuesDatumBis, "", CDbl(tbPreis.Text), m_PreisID, preisfaktor)
                    End If

                    Me.DialogResult = Windows.Forms.DialogResult.OK

                End If
            End If


            ' This runs after every pass that does not throw, including passes where validation
            ' stopped the write. The buttons come back with the next edit.
            cmdSave.Enabled = False
            cmdAbschliessen.Enabled = False

        Catch
            MsgBox("Fehler beim Speichern der Daten", MsgBoxStyle.Critical)
            Return
        End Try
    End Sub

    ''' <summary>
    ''' IsNumeric follows the current culture's number format. Error1 marks tbPreis on failure and
    ''' clears the mark on success. Any exception counts as invalid.
    ''' </summary>
    Private Function ErrorProvider() As Boolean
        Try
            If IsNumeric(tbPreis.Text) = True Then
                Error1.SetError(tbPreis, "")
            Else
                Error1.SetError(tbPreis, "Eintrag muss Numerisch sein.")
                Return False
            End If

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Private Sub dtp1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtp1.ValueChanged
        ' Picker changes are copied into the text box. The text box, not the picker, is what
        ' Speichern parses.
        tbDatumAb.Text = dtp1.Value.ToString(DateTimeFormatStr)

    End Sub

    Private Sub dtp2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtp2.ValueChanged
        tbDatumBis.Text = dtp2.Value.ToString(DateTimeFormatStr)
    End Sub
    Private Sub cmbArtikelFilter_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmbArtikelFilter.SelectedIndexChanged
        loadArtikel()
    End Sub

    Private Sub chkFilter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFilter.CheckedChanged
        loadArtikel()
    End Sub
    Private Sub tbDatumAb_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbDatumAb.KeyDown
        ' Delete or Backspace clears the whole date, which is how a start or end date is removed
        ' and saved as empty.
        If e.KeyData = Keys.Delete OrElse e.KeyData = Keys.Back Then
            Try
                tbDatumAb.Text = String.Empty
            Catch ex As Exception

            End Try
        End If
    End Sub
    Private Sub tbDatumBis_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbDatumBis.KeyDown
        If e.KeyData = Keys.Delete OrElse e.KeyData = Keys.Back Then
            Try
                tbDatumBis.Text = String.Empty
            Catch ex As Exception

            End Try
        End If
    End Sub
    Private Sub textboxen_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbDatumAb.TextChanged, tbDatumBis.TextChanged, tbPreis.TextChanged
        ' Users without write permission never get the save buttons enabled, so they cannot save
        ' from this form.
        If m_secPolicy.AllowWrite Then
            cmdSave.Enabled = True
            cmdAbschliessen.Enabled = True
        End If
    End Sub
    Private Sub comboboxen_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbArtikel.SelectedIndexChanged, cbLieferant.SelectedIndexChanged, cbTarif.SelectedIndexChanged, cbZaehler.SelectedIndexChanged, cbDuplizieren.SelectedIndexChanged, cmbPreisfaktor.SelectedIndexChanged
        If m_secPolicy.AllowWrite Then
            cmdSave.Enabled = True
            cmdAbschliessen.Enabled = True
        End If
    End Sub

    Private Sub pbPreisfaktor_Click(sender As Object, e As EventArgs) Handles pbPreisfaktor.Click
        ' After the PreisFaktor lookup has been edited, the combo is reloaded so new or changed
        ' factors can be chosen.
        FArtikelEdit.LoadLookup(New LookupBearbeiten(m_datasource, "PreisFaktor"))
        FEnergieEdit.LoadLookupCombo("PreisFaktor", cmbPreisfaktor, m_datasource, "short", "long")
    End Sub
End Class
