' Edits one row of t_em_tarif in a dialog and can also save it as a copy. On load the unit combos
' are filled, the row with id m_ID is read into the controls, and the save and finish buttons are
' first set from the write permission of the inherited policy and then disabled until the user
' changes something. Any text, combo or checkbox change enables them again when writing is
' allowed. Speichern either updates the row in place or inserts a copy in group m_grpID along with
' copies of its article and summation rows. The close and finish handlers treat a disabled save
' button as "nothing left unsaved".
Imports TORTERIO.XMLStructure
Imports TORTERIO.PlugInLib
Imports Secure.Interface
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Globalization


Public Class FModellEdit

    ''' <summary>
    ''' Id of the tarif row being edited. The update targets this row, and when duplicating it is
    ''' the source of the copied article and summation rows.
    ''' </summary>
    Dim m_ID As Integer
    Dim m_datasource As TORTERIODataSource
    Dim m_dt As DataTable
    ''' <summary>
    ''' Written into the gruppe column of a duplicate only; the in-place update never uses it.
    ''' </summary>
    Dim m_grpID As Integer
    Dim m_secPolicy As DRARALIOSecurityPolicy
    ''' <summary>
    ''' fo_vergleich as loaded. Speichern compares it with tbFaktor to decide whether the factor
    ''' change must be confirmed.
    ''' </summary>
    Dim m_Faktor As String = ""

    Private m_secProvider As Secure.Interface.ISecurityProvider
    ''' <summary>
    ''' Returns m_secProvider when it is set. Otherwise it returns the plugin manager's provider, or
    ''' Nothing when no plugin manager instance exists.
    ''' </summary>
    Private ReadOnly Property SecurityProvider() As Secure.Interface.ISecurityProvider
        Get
            If m_secProvider Is Nothing Then
                If (TORTERIO.PlugInLib.PlugInManager.Instance Is Nothing) Then
                    Return Nothing
                Else
                    Return TORTERIO.PlugInLib.PlugInManager.Instance.SecurityProvider
                End If
            Else
                Return m_secProvider
            End If
        End Get
    End Property

    ''' <summary>
    ''' Only stores the arguments and gets the policy. Nothing is read from the database until the
    ''' form's Load event.
    ''' </summary>
    Public Sub New(ByVal ds As TORTERIODataSource, ByVal id As Integer, ByVal grpID As Integer)
        InitializeComponent()
        m_datasource = ds
        m_ID = id
        m_grpID = grpID
        m_secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicy("Energiemanagement")

    End Sub

    ''' <summary>
    ''' The unit combos are filled before LoadDaten so that SetzenCombos can select the stored
    ''' values. Filling the controls and setting cbDuplizieren raise the change handlers, which may
    ''' enable saving, so both buttons are disabled last to start in the unchanged state.
    ''' </summary>
    Private Sub FModellEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LoadCombos()
            LoadDaten()
            cbDuplizieren.SelectedItem = "Nein"
            Berechtigung()
            cmdSave.Enabled = False
            cmdAbschliessen.Enabled = False
        Catch ex As Exception
            MsgBox("Fehler beim laden. " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Write permission also gates the unit lookup edit buttons. Any exception, for example a
    ''' missing policy, only shows a message.
    ''' </summary>
    Private Sub Berechtigung()
        Try

            cmdSave.Enabled = m_secPolicy.AllowWrite
            cmdAbschliessen.Enabled = m_secPolicy.AllowWrite
            pbEingabe.Enabled = m_secPolicy.AllowWrite
            pbVergleich.Enabled = m_secPolicy.AllowWrite

        Catch ex As Exception
            MsgBox("Fehler bei der Berechtigung." & ex.Message)
        End Try
    End Sub

    Private Sub LoadDaten()
        Try
            Dim strSQL As String = "select * from t_em_tarif where tarif_id =" & m_ID
            Dim table As DataTable = m_datasource.RunQuery(strSQL)
            ' When no row has this id, the controls stay empty and no message is shown.
            If table.Rows.Count > 0 Then
                Dim drRow As DataRow = table.Rows(0)
                tbBezeichnung.Text = drRow("bezeichnung").ToString()
                tbKurzcode.Text = drRow("tarifabkuerz").ToString()
                tbAnmerkung.Text = drRow("Anmerkung").ToString
                tbFaktor.Text = drRow("fo_Vergleich").ToString
                m_Faktor = drRow("fo_vergleich").ToString

                ' The Bereich combo is filled here, not in LoadCombos, so it is filled before its
                ' stored value is selected below.
                FEnergieEdit.LoadLookupCombo("BereichTarif", cmbBereich, m_datasource, "short", "long")
                ' A NULL issubmodell leaves the checkbox in its designer state.
                If Not IsDBNull(drRow("issubmodell")) Then
                    chkAutomBerechnung.Checked = CBool(drRow("issubmodell"))
                End If

                SetzenCombos(drRow("mengeneinheit").ToString(), cbEingabe)
                SetzenCombos(drRow("me_vergleich").ToString(), cbVergleich)
                SetzenCombos(drRow("bereich").ToString, cmbBereich)
            End If
        Catch ex As Exception
            MsgBox("Fehler beim laden der Daten", MsgBoxStyle.Exclamation)

        End Try
    End Sub

    Private Sub LoadCombos()
        Try
            FEnergieEdit.LoadLookupCombo("Mengeneh", cbEingabe, m_datasource, "short", "short")
            FEnergieEdit.LoadLookupCombo("ME_VERGLEICH", cbVergleich, m_datasource, "short", "short")


        Catch ex As Exception
            MsgBox("Fehler beim befüllen der Combos", MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' An empty stored value selects the "Bitte wählen" placeholder. Any exception from setting the
    ''' selection is ignored, so loading continues.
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

    ''' <summary>
    ''' An enabled save button means there are unsaved edits, so only then is the user asked.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        If cmdSave.Enabled = True Then
            If MsgBox("Änderungen wurden noch nicht gespeichert. Wollen Sie vor dem Schließen speichern? ", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                ' The form closes with OK only when the save succeeded, which clears cmdSave.Enabled;
                ' otherwise it stays open with the edits.
                Speichern()
                If Not cmdSave.Enabled Then
                    DialogResult = DialogResult.OK
                    Close()
                End If
            Else
                DialogResult = DialogResult.OK
                Close()
            End If
        Else
            DialogResult = DialogResult.OK
            Close()
        End If
    End Sub

    ''' <summary>
    ''' Closes with OK only when Speichern disabled the save button. A failed save, a failed
    ''' validation or a declined factor change keeps the dialog open.
    ''' </summary>
    Private Sub cmdAbschliessen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAbschliessen.Click
        Speichern()
        If Not cmdSave.Enabled Then
            DialogResult = DialogResult.OK
            Close()
        End If
    End Sub

    ''' <summary>
    ''' Placeholder selections are saved as empty strings. Nothing is written unless ErrorProvider
    ''' accepts the factor. cbDuplizieren chooses between inserting a copy and updating m_ID.
    ''' </summary>
    Private Sub Speichern()
        Try
            Dim mengeneh As String = ""
            Dim mengevergl As String = ""
            Dim bereich As String = ""
            Dim automBerechnungint As Integer = 0


            ' The placeholder is never stored. For example, leaving cbEingabe on "Bitte wählen"
            ' writes '' as mengeneinheit.
            If cbEingabe.SelectedValue <> "Bitte wählen" Then
                mengeneh = cbEingabe.SelectedValue
            End If
            If cbVergleich.SelectedValue <> "Bitte wählen" Then
                mengevergl = cbVergleich.SelectedValue
            End If
            If cmbBereich.SelectedValue <> "Bitte wählen" Then
                bereich = cmbBereich.SelectedValue
            End If
            If chkAutomBerechnung.Checked = True Then
                automBerechnungint = 1
            End If

            If ErrorProvider() Then
                ' Duplicating never changes the original row. The current control values go into
                ' the new row instead.
                If cbDuplizieren.Text = "Ja" Then
                    Dim strSqlDupl As String = "insert into t_em_tarif (gruppe, bezeichnung,tarifabkuerz,anmerkung,mengeneinheit,me_vergleich,fo_vergleich,bereich,issubmodell) values "
                    strSqlDupl = strSqlDupl & " (" & m_grpID & ",@bezeichnung,@tarifabkuerz,@anmerkung,@mengeneinheit" & vbCrLf
                    ' issubmodell is written as the integer 0 or 1 here, unlike the update branch.
                    strSqlDupl = strSqlDupl & ",@me_vergleich,@fo_vergleich,@bereich," & automBerechnungint & ")"
                    Dim DuplParams As New List(Of DbParameter)
                    DuplParams.Add(New SqlParameter("@fo_vergleich", FaktorWert()))
                    ' The copy is marked in its name, e.g. "Strom" becomes "Strom (Duplikat)"; the
                    ' short code is copied unchanged.
                    DuplParams.Add(New SqlParameter("@bezeichnung", tbBezeichnung.Text & " (Duplikat)"))
                    DuplParams.Add(New SqlParameter("@tarifabkuerz", tbKurzcode.Text))
                    DuplParams.Add(New SqlParameter("@anmerkung", tbAnmerkung.Text))
                    DuplParams.Add(New SqlParameter("@mengeneinheit", mengeneh))
                    DuplParams.Add(New SqlParameter("@me_vergleich", mengevergl))
                    DuplParams.Add(New SqlParameter("@bereich", bereich))
                    ' The duplicate's id is read in the same batch as its insert, so every article
                    ' and summation copied below is attached to this duplicate.
                    strSqlDupl = strSqlDupl & "; select scope_identity() as tarif_id"
                    Dim newID As Integer = m_datasource.RunQuery(strSqlDupl, DuplParams.ToArray).Rows(0).Item("Tarif_Id")

                    ' Articles are read from the original tarif and each is inserted again under
                    ' newID.
                    Dim strSQlz As String = "select * from T_EM_TARIF_ARTIKEL where tarif_id=" & m_ID
                    Dim dtz As DataTable = m_datasource.RunQuery(strSQlz)

                    For Each row As DataRow In dtz.Rows

                        Dim strSqlz1 As String = "INSERT INTO  T_EM_TARIF_artikel (posnr,tarif_id,artikel_id,vmenge,vartikel,mefaktor) values"
                        ' posnr, artikel_id, vmenge and vartikel are copied, while mefaktor is set
                        ' to 1 for every copied row.
                        strSqlz1 += "(@posnr,@tarif_id,@artikel_id,@vmenge,@vartikel,1)"
                        Dim ArtikelParams As New List(Of DbParameter)
                        ArtikelParams.Add(New SqlParameter("@posnr", row("posnr")))
                        ArtikelParams.Add(New SqlParameter("@tarif_id", newID))
                        ArtikelParams.Add(New SqlParameter("@artikel_id", row("artikel_id")))
                        ArtikelParams.Add(New SqlParameter("@vmenge", row("vmenge")))
                        ArtikelParams.Add(New SqlParameter("@vartikel", row("vartikel")))
                        m_datasource.ExcecuteNonQuery(strSqlz1, ArtikelParams.ToArray)
                    Next
                    ' Disabling both buttons marks the duplicate as saved for cmdExit and
                    ' cmdAbschliessen.
                    cmdSave.Enabled = False
                    cmdAbschliessen.Enabled = False
                    Dim userID = SecurityProvider.CurrentUser.ID
                    ' A single INSERT…SELECT copies all summation rows of the original. Each copy
                    ' keeps its source CRUID and gets the current time as CRDAT.
                    Dim strInsert As String = "Insert Into T_EM_ARTIKELAUFSUMMIERUNGEN (TarifRefID, ArtikelRefID, MengeKosten, ZugewArtikelID, CRUID, CRDAT)
												Select @t_TarifID, ArtikelRefID, MengeKosten, ZugewArtikelID, CRUID, @t_CRDAT
												From T_EM_ARTIKELAUFSUMMIERUNGEN
												Where TarifRefID = @TarifRef"
                    Dim InsertParams As New List(Of DbParameter)
                    InsertParams.Add(New SqlParameter("@t_TarifID", newID))
                    InsertParams.Add(New SqlParameter("@t_CRDAT", Now))
                    InsertParams.Add(New SqlParameter("@TarifRef", m_ID))
                    m_datasource.ExcecuteNonQuery(strInsert, InsertParams.ToArray)

                Else
                    ' The in-place update runs only when the factor is unchanged or its change is
                    ' confirmed. Declining writes nothing and leaves the buttons enabled.
                    ' Restoring the old value raises TextChanged, so saving stays possible.
                    Dim wrtefaktor As Boolean = False
                    If Not m_Faktor = tbFaktor.Text.ToString Then
                        If MsgBox("Der Faktor wurde geändert. Sollte eine alte Rechnung geöffnet und gespeichert werden, " _
                                  & "werden die Werte neu berechnet!" & vbCrLf & "Wollen Sie den Faktor wirklich ändern?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                            wrtefaktor = True
                        Else
                            If MsgBox("Wollen Sie den ursprünglichen Wert wiederherstellen?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                                tbFaktor.Text = m_Faktor
                            End If
                        End If
                    Else
                        wrtefaktor = True
                    End If
                    If wrtefaktor Then
                        Dim strSql As String = "update t_em_tarif set bezeichnung=@bezeichnung, tarifabkuerz=@tarifabkuerz,anmerkung=@anmerkung," & vbCrLf
                        strSql += "mengeneinheit=@mengeneinheit,me_vergleich=@me_vergleich,fo_vergleich=@fo_vergleich,bereich=@bereich" & _
                        ",issubmodell='" & chkAutomBerechnung.Checked & "' where tarif_id = " & m_ID
                        Dim UpdateParams As New List(Of DbParameter)
                        UpdateParams.Add(New SqlParameter("@bezeichnung", tbBezeichnung.Text))
                        UpdateParams.Add(New SqlParameter("@tarifabkuerz", tbKurzcode.Text))
                        UpdateParams.Add(New SqlParameter("@anmerkung", tbAnmerkung.Text))
                        UpdateParams.Add(New SqlParameter("@mengeneinheit", mengeneh))
                        UpdateParams.Add(New SqlParameter("@me_vergleich", mengevergl))
                        UpdateParams.Add(New SqlParameter("@fo_vergleich", FaktorWert()))
                        UpdateParams.Add(New SqlParameter("@bereich", bereich))
                        m_datasource.ExcecuteNonQuery(strSql, UpdateParams.ToArray)
                        ' Disabled buttons tell the close and finish handlers that the save
                        ' succeeded.
                        cmdSave.Enabled = False
                        cmdAbschliessen.Enabled = False
                    End If


                End If
            End If
        Catch ex As Exception
            ' When an exception happens before the buttons are disabled, they stay enabled, so the
            ' dialog does not close after this message.
            MsgBox("Fehler beim Speichern der Daten" & ex.Message, MsgBoxStyle.Critical)

        End Try
    End Sub

    ''' <summary>
    ''' Commas become dots and the text is parsed with the invariant culture, so "1,25" and "1.25"
    ''' both give 1.25. Text that cannot be parsed throws, and Speichern catches it.
    ''' </summary>
    Private Function FaktorWert() As Decimal
        Return Decimal.Parse(tbFaktor.Text.Replace(",", "."), NumberStyles.Float, CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Sets the error marker on tbFaktor when its text is not numeric and clears it otherwise.
    ''' Empty text counts as not numeric, and any exception also returns False.
    ''' </summary>
    Private Function ErrorProvider() As Boolean

        Try


            If IsNumeric(tbFaktor.Text) = True Then
                Error1.SetError(tbFaktor, "")
            Else
                Error1.SetError(tbFaktor, "Eingabe muss Numerisch sein.")
                Return False
            End If

            Return True
        Catch ex As Exception
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Lets the user edit the "Mengeneh" lookup list and then refills cbEingabe so that added or
    ''' changed entries show up.
    ''' </summary>
    Private Sub pbEingabe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbEingabe.Click
        FArtikelEdit.LoadLookup(New LookupBearbeiten(m_datasource, "Mengeneh"))
        FEnergieEdit.LoadLookupCombo("Mengeneh", cbEingabe, m_datasource, "short", "short")
    End Sub

    ''' <summary>
    ''' Same as pbEingabe_Click, but for the "ME_VERGLEICH" list and cbVergleich.
    ''' </summary>
    Private Sub pbVergleich_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbVergleich.Click
        FArtikelEdit.LoadLookup(New LookupBearbeiten(m_datasource, "ME_VERGLEICH"))
        FEnergieEdit.LoadLookupCombo("ME_VERGLEICH", cbVergleich, m_datasource, "short", "short")
    End Sub

    ''' <summary>
    ''' Each edit enables saving only when the policy allows writing. Read-only users never get the
    ''' save buttons.
    ''' </summary>
    Private Sub Textboxen_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbAnmerkung.TextChanged, tbBezeichnung.TextChanged, tbFaktor.TextChanged, tbKurzcode.TextChanged
        If m_secPolicy.AllowWrite = True Then
            cmdSave.Enabled = True
            cmdAbschliessen.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' cbDuplizieren is included, so choosing "Ja" alone is enough to enable saving a copy.
    ''' </summary>
    Private Sub comboboxen_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbEingabe.SelectedIndexChanged, cbVergleich.SelectedIndexChanged, cbDuplizieren.SelectedIndexChanged, cmbBereich.SelectedIndexChanged
        If m_secPolicy.AllowWrite = True Then
            cmdSave.Enabled = True
            cmdAbschliessen.Enabled = True
        End If
    End Sub

    Private Sub chkAutomBerechnung_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutomBerechnung.CheckedChanged
        If m_secPolicy.AllowWrite = True Then
            cmdSave.Enabled = True
            cmdAbschliessen.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Refills cmbBereich after editing "BereichTarif", with the same column arguments as in
    ''' LoadDaten.
    ''' </summary>
    Private Sub pbBereich_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbBereich.Click
        FArtikelEdit.LoadLookup(New LookupBearbeiten(m_datasource, "BereichTarif"))
        FEnergieEdit.LoadLookupCombo("BereichTarif", cmbBereich, m_datasource, "short", "long")
    End Sub
End Class
