' Edits one row of t_em_artikel in a dialog. The constructor keeps the data source, the article
' ID, the group ID and a write policy. Load fills the lookup combos, copies the row into the
' controls and applies the policy. cmdSave.Enabled doubles as the unsaved-changes flag: edits set
' it when writing is allowed, a successful Speichern clears it, and the exit and finish buttons
' read it afterwards to tell whether saving worked. Speichern checks the factor, then either
' updates the loaded row or, when the copy option reads "Ja", inserts a duplicate into the given
' group.
Imports TORTERIO.XMLStructure
Imports System.Windows.Forms
Imports TORTERIO.BLL
Imports TORTERIO
Public Class FArtikelEdit
    ''' <summary>
    ''' ID of the article shown; used by the select in LoadDaten and as the update key, but not on
    ''' the insert path.
    ''' </summary>
    Dim m_ID As Integer
    Dim m_datasource As TORTERIODataSource
    Dim m_dt As DataTable
    ''' <summary>
    ''' Written only into duplicates as their Gruppe column.
    ''' </summary>
    Dim m_grpID As Integer
    Dim m_secPolicy As DRARALIOSecurityPolicy

    Public Sub New(ByVal ds As TORTERIODataSource, ByVal id As Integer, ByVal grpID As Integer)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

        m_datasource = ds
        m_ID = id
        m_grpID = grpID
        ' The AllowWrite flag of this policy decides whether any edit, save or lookup control
        ' becomes usable.
        m_secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicy("Energiemanagement")
        ' Hidden here, yet Berechtigung still sets its Enabled state like the other lookup
        ' buttons.
        pbWinterSommer.Visible = False
    End Sub

    Private Sub FArtikelEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Combos must be filled before LoadDaten so the stored values can be matched to entries.
        ' Any exception escaping these steps ends the load silently; the inner methods show their
        ' own messages.
        Try
            LoadCombos()
            LoadDaten()
            Berechtigung()

            ' Filling the controls in LoadDaten raises the change handlers, which set the save
            ' buttons; resetting them here, after Berechtigung, makes a freshly opened dialog
            ' count as unchanged.
            cmdSave.Enabled = False
            cmdAbschliessen.Enabled = False
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Berechtigung()
        Try
            ' Load disables these two right afterwards, so only the lookup buttons keep this
            ' state; edits re-enable the save buttons later.
            cmdSave.Enabled = m_secPolicy.AllowWrite
            cmdAbschliessen.Enabled = m_secPolicy.AllowWrite


            pbArt.Enabled = m_secPolicy.AllowWrite
            pbEingabe.Enabled = m_secPolicy.AllowWrite
            pbMwst.Enabled = m_secPolicy.AllowWrite
            pbUntergruppe.Enabled = m_secPolicy.AllowWrite
            pbVergleich.Enabled = m_secPolicy.AllowWrite
            pbWinterSommer.Enabled = m_secPolicy.AllowWrite
            pbBereich.Enabled = m_secPolicy.AllowWrite

        Catch ex As Exception
            MsgBox("Fehler bei der Berechtigung. " & ex.Message)
        End Try
    End Sub


    Private Sub LoadDaten()
        Try
            ' m_ID is an Integer, so only digits are appended to the query.
            Dim sql As String = "select * from t_em_artikel where artikel_id =" & m_ID
            ' When no row has this ID, Rows(0) throws, the catch below shows a message, and the
            ' controls stay empty.
            Dim dr As DataRow = m_datasource.RunQuery(sql).Rows(0)

            tbBezeichnung.Text = dr("name").ToString
            tbKurzcode.Text = dr("kurzname").ToString
            tbAnmerkung.Text = dr("Anmerkung").ToString
            tbFaktor.Text = dr("faktor").ToString

            ' A DBNull column gives an empty string here, which SetzenCombos turns into the
            ' placeholder entry.
            SetzenCombos(dr("mengeneinheit").ToString, cbEingabe)
            SetzenCombos(dr("me_vergleich").ToString, cbVergleich)

            SetzenCombos(dr("mwst").ToString, cbMwst)
            SetzenCombos(dr("art").ToString, cbArt)
            SetzenCombos(dr("artugru").ToString, cbUntergruppe)
            SetzenCombos(dr("wiso").ToString, cbWinterSommer)
            SetzenCombos(dr("bereich").ToString, cmbBereich)
        Catch ex As Exception
            MsgBox("Fehler beim Laden der Daten", MsgBoxStyle.Exclamation)
        End Try

    End Sub

    Private Sub LoadCombos()
        Try
            FEnergieEdit.LoadLookupCombo("Mengeneh", cbEingabe, m_datasource, "short", "short")

            FEnergieEdit.LoadLookupCombo("ME_VERGLEICH", cbVergleich, m_datasource, "short", "short")
            FEnergieEdit.LoadLookupCombo("MWST", cbMwst, m_datasource, "short", "short")
            FEnergieEdit.LoadLookupCombo("ARTIKEL-ART", cbArt, m_datasource, "short", "long")
            FEnergieEdit.LoadLookupCombo("ARTIKELUGRU", cbUntergruppe, m_datasource, "short", "short")
            FEnergieEdit.LoadLookupCombo("WISO", cbWinterSommer, m_datasource, "short", "long")
            FEnergieEdit.LoadLookupCombo("Bereich", cmbBereich, m_datasource, "short", "long")
        Catch ex As Exception
            MsgBox("Fehler beim Befüllen der Combos", MsgBoxStyle.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Selects the entry whose value equals wert; an empty value selects the "Bitte wählen"
    ''' placeholder. Exceptions are ignored, so one bad value does not stop the other combos from
    ''' being set.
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

        ' Saves without closing; on success the cleared buttons show that nothing is pending.
        Speichern()

    End Sub

    ''' <summary>
    ''' Every path closes with DialogResult.OK, unless the save the user chose fails; then the dialog
    ''' stays open.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click

        ' The enabled save button is the only sign of unsaved edits.
        If cmdSave.Enabled = True Then
            If MsgBox("Änderungen wurden noch nicht gespeichert. Wollen Sie vor dem Schließen speichern? ", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Speichern()
                If cmdSave.Enabled Then Return
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            Else
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If


    End Sub
    Private Sub cmdAbschliessen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAbschliessen.Click
        Speichern()
        ' Still enabled means validation or the save failed, so the dialog stays open for
        ' correction.
        If cmdSave.Enabled Then Return
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub


    Private Sub Speichern()
        Try
            ' Defaults stay empty, so a combo left on the placeholder is stored as an empty
            ' string.
            Dim mengeneinheit As String = ""
            Dim vergleichsme As String = ""
            Dim mwst As String = ""
            Dim art As String = ""
            Dim untergruppe As String = ""
            Dim winterSommer As String = ""
            Dim bereich As String = ""
            ' The placeholder is mapped to an empty string; any other selected value is stored as
            ' it stands.
            If cbEingabe.SelectedValue <> "Bitte wählen" Then
                mengeneinheit = cbEingabe.SelectedValue
            End If
            If cbVergleich.SelectedValue <> "Bitte wählen" Then
                vergleichsme = cbVergleich.SelectedValue
            End If
            If cbMwst.SelectedValue <> "Bitte wählen" Then
                mwst = cbMwst.SelectedValue
            End If
            If cbArt.SelectedValue <> "Bitte wählen" Then
                art = cbArt.SelectedValue
            End If
            If cbUntergruppe.SelectedValue <> "Bitte wählen" Then
                untergruppe = cbUntergruppe.SelectedValue
            End If
            If cbWinterSommer.SelectedValue <> "Bitte wählen" Then
                winterSommer = cbWinterSommer.SelectedValue
            End If
            If cmbBereich.SelectedValue <> "Bitte wählen" Then
                bereich = cmbBereich.SelectedValue
            End If

            ' If validation fails nothing is written and both buttons stay enabled, which keeps
            ' the exit and finish paths from closing.
            If Errorprovider() = True Then
                If cmbCopyArtikel.Text = "Ja" Then
                    Dim iupm As New InsertUpateManager(m_datasource, "T_EM_ARTIKEL")
                    iupm.AddDataParameter("Gruppe", m_grpID)
                    iupm.AddDataParameter("Kurzname", tbKurzcode.Text)
                    ' The copy gets a suffix, e.g. "Strom" is stored as "Strom (Duplikat)"; the
                    ' row loaded by m_ID is left unchanged.
                    iupm.AddDataParameter("Name", tbBezeichnung.Text & " (Duplikat)")
                    iupm.AddDataParameter("Anmerkung", tbAnmerkung.Text)
                    iupm.AddDataParameter("Mengeneinheit", mengeneinheit)
                    iupm.AddDataParameter("ME_Vergleich", vergleichsme)
                    iupm.AddDataParameter("mwst", mwst)
                    iupm.AddDataParameter("art", art)
                    ' A factor that CDbl cannot convert throws, the catch reports it, and the
                    ' buttons stay enabled.
                    iupm.AddDataParameter("faktor", CDbl(tbFaktor.Text.ToString.Replace(".", ",")))
                    iupm.AddDataParameter("artugru", untergruppe)
                    iupm.AddDataParameter("wiso", winterSommer)
                    iupm.AddDataParameter("bereich", bereich)
                    iupm.PerformInsert()

                Else
                    ' Dots are replaced by commas before conversion, as on the insert path, e.g.
                    ' "1.5" becomes "1,5".
                    Dblayer.UpdateArtikel(m_datasource, tbBezeichnung.Text.ToString, tbKurzcode.Text.ToString, tbAnmerkung.Text.ToString, mengeneinheit, vergleichsme, mwst, art, untergruppe, winterSommer, CDbl(tbFaktor.Text.ToString.Replace(".", ",")), m_ID, bereich)
                End If

                ' Clearing both buttons is the success signal read by cmdExit_Click and
                ' cmdAbschliessen_Click.
                cmdSave.Enabled = False
                cmdAbschliessen.Enabled = False
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Speichern der Daten", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only for a numeric factor above zero, and shows or clears the error mark on
    ''' tbFaktor. E.g. "abc" fails IsNumeric and AndAlso skips CDbl; "0" is numeric but not above
    ''' zero, so the mark is set and False returned.
    ''' </summary>
    Private Function Errorprovider() As Boolean
        Try
            If IsNumeric(tbFaktor.Text) AndAlso CDbl(tbFaktor.Text) > 0 Then
                Error1.SetError(tbFaktor, "")
            Else
                Error1.SetError(tbFaktor, "Faktor muss numerisch sein und größer 0 sein.")
                Return False
            End If
            Return True
        Catch ex As Exception
            ' A conversion failure also counts as invalid, so Speichern saves nothing.
            Return False
        End Try

    End Function

    Private Sub pbEingabe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbEingabe.Click
        ' The combo is reloaded after the modal editor closes, so entries added or changed there
        ' become selectable.
        LoadLookup(New LookupBearbeiten(m_datasource, "Mengeneh"))
        FEnergieEdit.LoadLookupCombo("Mengeneh", cbEingabe, m_datasource, "short", "short")
    End Sub

    Private Sub pbVergleich_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbVergleich.Click
        LoadLookup(New LookupBearbeiten(m_datasource, "ME_VERGLEICH"))
        FEnergieEdit.LoadLookupCombo("ME_VERGLEICH", cbVergleich, m_datasource, "short", "short")
    End Sub

    Private Sub pbMwst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbMwst.Click
        LoadLookup(New LookupBearbeiten(m_datasource, "MWST"))
        FEnergieEdit.LoadLookupCombo("MWST", cbMwst, m_datasource, "short", "short")
    End Sub

    Private Sub pbArt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbArt.Click
        LoadLookup(New LookupBearbeiten(m_datasource, "ARTIKEL-ART"))
        FEnergieEdit.LoadLookupCombo("ARTIKEL-ART", cbArt, m_datasource, "short", "long")
    End Sub

    Private Sub pbUntergruppe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbUntergruppe.Click
        LoadLookup(New LookupBearbeiten(m_datasource, "ARTIKELUGRU"))
        FEnergieEdit.LoadLookupCombo("ARTIKELUGRU", cbUntergruppe, m_datasource, "short", "short")
    End Sub

    Private Sub pbWinterSommer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbWinterSommer.Click
        LoadLookup(New LookupBearbeiten(m_datasource, "WISO"))
        FEnergieEdit.LoadLookupCombo("WISO", cbWinterSommer, m_datasource, "short", "long")
    End Sub

    Private Sub pbBereich_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbBereich.Click
        LoadLookup(New LookupBearbeiten(m_datasource, "Bereich"))
        FEnergieEdit.LoadLookupCombo("Bereich", cmbBereich, m_datasource, "short", "long")
    End Sub


    ''' <summary>
    ''' Shared so other forms can reuse it. Wraps the lookup control in a fixed modal dialog centred
    ''' on the parent, sized to the control with 25 pixels of extra height; callers reload their
    ''' combo whatever the dialog returns.
    ''' </summary>
    Public Shared Sub LoadLookup(ByVal tlookup As LookupBearbeiten)
        Try
            Dim tfoqn As New Form
            tfoqn.Icon = ucStammdaten.GetPlugInIcon()
            tfoqn.StartPosition = FormStartPosition.CenterParent
            tfoqn.Height = tlookup.Height + 25
            tfoqn.Width = tlookup.Width
            tfoqn.Text = "Lookup bearbeiten"
            tfoqn.FormBorderStyle = FormBorderStyle.FixedDialog

            tlookup.Dock = DockStyle.Fill
            ' Docking fills the dialog, so the control takes the dialog's client area.
            tfoqn.Controls.Add(tlookup)

            Dim answ As DialogResult = tfoqn.ShowDialog()

        Catch ex As Exception
            MsgBox("Fehler beim Laden der Lookups", MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub Textboxen_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbBezeichnung.TextChanged, tbKurzcode.TextChanged, tbAnmerkung.TextChanged, tbFaktor.TextChanged

        ' Read-only users never get the save buttons, however the fields change.
        If m_secPolicy.AllowWrite Then
            cmdSave.Enabled = True
            cmdAbschliessen.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' cmbCopyArtikel is included, so changing only the copy option also makes saving possible.
    ''' </summary>
    Private Sub Comboboxen_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbEingabe.SelectedIndexChanged, cbVergleich.SelectedIndexChanged _
            , cbMwst.SelectedIndexChanged, cbArt.SelectedIndexChanged, cbUntergruppe.SelectedIndexChanged, cbWinterSommer.SelectedIndexChanged, cmbBereich.SelectedIndexChanged, cmbCopyArtikel.SelectedIndexChanged
        If m_secPolicy.AllowWrite Then
            cmdSave.Enabled = True
            cmdAbschliessen.Enabled = True
        End If
    End Sub
End Class
