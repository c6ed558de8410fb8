' Shows the energy-saving measures of one EBBID in a grid and lets the user add, edit and delete
' them through Dblayer. The constructor stores the data source, EBBID and security policy. The
' Load event then builds the columns, binds the data and applies permissions, in that order.
' Inserts and deletes go to Dblayer at once and then reload through LoadDaten, while cell edits
' stay in m_dt until Speichern writes the rows in Modified state. cmdSave.Enabled is the shared
' flag for unsaved edits: CellValueChanged sets it, Load and a successful Speichern clear it, and
' the close button reads it.
Imports TORTERIO.BLL
Imports TORTERIO.BLL.FMCommon
Imports TORTERIO.LogHandler
Imports TORTERIO.XMLStructure

Public Class FEnergieMassnahmen
    ''' <summary>
    ''' Passed to every Dblayer, FMKostenLayer and FMEnergiemanagement call and to the selection
    ''' dialogs.
    ''' </summary>
    Private m_ds As TORTERIODataSource
    ''' <summary>
    ''' The table bound to the grid; LoadDaten replaces it, and its row states tell Speichern which
    ''' rows to write.
    ''' </summary>
    Private m_dt As DataTable
    ''' <summary>
    ''' Selects which measures are loaded and inserted and which meters the meter column and dialog
    ''' offer.
    ''' </summary>
    Private m_EBBID As Integer
    ''' <summary>
    ''' AllowWrite decides whether the delete column exists, whether the add button works and
    ''' whether edits enable saving.
    ''' </summary>
    Private m_SecPol As DRARALIOSecurityPolicy

    ''' <summary>
    ''' AutoGenerateColumns is switched off so only the columns from LoadStruktur appear; otherwise
    ''' binding m_dt would add a column for every field of the table.
    ''' </summary>
    Public Sub New(ByVal ds As TORTERIODataSource, ByVal EBBID As Integer, SecPol As DRARALIOSecurityPolicy)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        m_ds = ds
        m_EBBID = EBBID
        m_SecPol = SecPol
        'Datagrid nicht automatisch generieren
        Me.dgMassnahmen.AutoGenerateColumns = False

    End Sub

    ''' <summary>
    ''' Columns must exist before LoadDaten binds the table, because their DataPropertyName values
    ''' map them to the table's fields.
    ''' </summary>
    Private Sub FEnergieMassnahmen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            LoadStruktur()
            LoadDaten()
            LoadBerechtigung()

            ' The form starts with no unsaved changes, whatever the earlier steps did to the
            ' button.
            cmdSave.Enabled = False

        Catch ex As Exception
            ShowError(GetType(FEnergieMassnahmen), "Fehler beim Laden " & ex.Message, ex)
        End Try
    End Sub
    Private Sub LoadStruktur()
        Try
            ' Each column is bound by its fourth argument to a field of the loaded table; the
            ' autoid column links grid rows to the key used for deleting and for merging edits in
            ' LoadDaten.
            AddTextboxColumnToDG(Me.dgMassnahmen, "colAutoID", "ID", "autoid", 10, 50, DataGridViewAutoSizeColumnsMode.None, True, False, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            AddTextboxColumnToDG(Me.dgMassnahmen, "colRang", "Rang", "Rang", 50, 50, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            AddTextboxColumnToDG(Me.dgMassnahmen, "colJahr", "Jahr", "Jahr", 50, 50, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            AddTextboxColumnToDG(Me.dgMassnahmen, "colMassnahme", "Maßnahmen", "massnahme", 2000, 200, DataGridViewAutoSizeColumnsMode.Fill, False, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            AddTextboxColumnToDG(Me.dgMassnahmen, "colEinsparpotential", "Einsparpotential [kwh/a]", "Einsparpotential", 100, 120, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            AddTextboxColumnToDG(Me.dgMassnahmen, "colInvestkosten", "Investitionskosten [€]", "Investitionskosten", 100, 120, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            AddTextboxColumnToDG(Me.dgMassnahmen, "colEnergiekosteneinsparung", "Energiekosten- einsparung [€/a]", "Energiekosteneinsparung", 100, 100, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            AddTextboxColumnToDG(Me.dgMassnahmen, "colAmortisationszeit", "Amortisationszeit [a]", "Amortisationszeit", 100, 120, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            AddTextboxColumnToDG(Me.dgMassnahmen, "colAnmerkung", "Anmerkung", "Anmerkung", 1000, 200, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            AddDatumColumnToDG(Me.dgMassnahmen, "ColDatum", "Datum der Durchführung" & vbCrLf & " Beginn", "DatumDurchfuehrung", 90, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)
            AddDatumColumnToDG(Me.dgMassnahmen, "ColDatumEnde", "Datum der Durchführung" & vbCrLf & " Ende", "DatumDurchfuehrungEnde", 90, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)

            ' The category choices are a fixed in-memory table of six texts, and the combo column
            ' both shows and stores that text, so a stored category outside this list cannot be
            ' displayed and ends in dgMassnahmen_DataError.
            Dim dtKat As New DataTable
            dtKat.Columns.Add("kategorie")
            Dim drKat As DataRow
            drKat = dtKat.NewRow
            drKat("kategorie") = "Beleuchtung"
            dtKat.Rows.Add(drKat)
            drKat = dtKat.NewRow
            drKat("kategorie") = "Bewußtseinsbildung"
            dtKat.Rows.Add(drKat)
            drKat = dtKat.NewRow
            drKat("kategorie") = "Gebäudehülle"
            dtKat.Rows.Add(drKat)
            drKat = dtKat.NewRow
            drKat("kategorie") = "HKLS"
            dtKat.Rows.Add(drKat)
            drKat = dtKat.NewRow
            drKat("kategorie") = "Mobilität"
            dtKat.Rows.Add(drKat)
            drKat = dtKat.NewRow
            drKat("kategorie") = "Sonstiges"
            dtKat.Rows.Add(drKat)

            AddCmbBoxColumnToDG(dgMassnahmen, "colKategorie", "Kategeorie", "Kategorie", 150, dtKat, "Kategorie", "Kategorie", DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.NotSet)

            ' The cost center combo shows bezlang and stores kostenID; the picker in
            ' CellContentClick fetches the same list again.
            Dim dtKostenstellen As DataTable = FMKostenLayer.GetAlleKostenstellen(m_ds, False, True)
            AddCmbBoxColumnToDG(Me.dgMassnahmen, "colKostenID", "Kostenstelle", "KostenID", 180, dtKostenstellen, "bezlang", "kostenID", DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.NotSet)
            AddImageColumnToDG(Me.dgMassnahmen, "colImgKosten", My.Resources.kosten_ico.ToBitmap, 40, "Auswahl Kostenstelle")

            ' Only meters of this EBBID are offered, both here and in the meter picker.
            Dim dtZaehler As DataTable = FMEnergiemanagement.GetAlleZaehler(m_ds, m_EBBID)
            AddCmbBoxColumnToDG(Me.dgMassnahmen, "colZaehlerID", "Zähler", "ZaehlerID", 180, dtZaehler, "ZaeBez", "Zaehler_ID", DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.NotSet)
            AddImageColumnToDG(Me.dgMassnahmen, "colImgZaehler", My.Resources.PlugInIcon, 40, "Auswahl Zähler")

            ' Without write rights there is no colDelete column, so the delete branch in
            ' CellContentClick cannot be reached.
            If m_SecPol.AllowWrite Then
                AddDeleteColumnToDG(Me.dgMassnahmen)
            End If
        Catch ex As Exception
            ShowError(GetType(FEnergieMassnahmen), "Fehler beim Laden der Struktur " & ex.Message, ex)
        End Try
    End Sub
    Private Sub LoadDaten()
        Try
            ' This replaces m_dt with a new table. Grid edits not yet saved are copied into it
            ' by autoid, so adding or deleting a measure keeps them for the next save.
            Dim geaendert As DataTable = If(m_dt Is Nothing, Nothing, m_dt.GetChanges(DataRowState.Modified))
            m_dt = Dblayer.LoadMassnahmeByEBBID(m_ds, m_EBBID)
            ' Rows.Find needs this key. For example, if row 7 has an edited Jahr and the user
            ' deletes row 9, the reload returns a fresh row 7. Find locates it, and copying
            ' ItemArray marks it Modified again so Speichern still writes it. Edits to a row that
            ' no longer exists are dropped.
            m_dt.PrimaryKey = {m_dt.Columns("autoid")}
            If geaendert IsNot Nothing Then
                For Each dr As DataRow In geaendert.Rows
                    Dim neu As DataRow = m_dt.Rows.Find(dr("autoid"))
                    If neu IsNot Nothing Then neu.ItemArray = dr.ItemArray
                Next
            End If
            ' Rebinding to the new table also refreshes the combo and image columns for every row.
            Me.dgMassnahmen.DataSource = m_dt
        Catch ex As Exception
            ShowError(GetType(FEnergieMassnahmen), "Fehler beim Laden der Daten " & ex.Message, ex)
        End Try
    End Sub
    Private Sub LoadBerechtigung()
        Try
            ' Only the add button is disabled; cells can still be edited, but CellValueChanged
            ' never enables saving for such users.
            If Not m_SecPol.AllowWrite Then
                Me.cmdAddMassnahme.Enabled = False
            End If
        Catch ex As Exception
            ShowError(GetType(FEnergieMassnahmen), "Fehler beim Laden der Berechtigung " & vbCrLf & ex.Message, ex)
        End Try
    End Sub

    Private Sub dgMassnahmen_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgMassnahmen.CellContentClick
        Try
            ' A header click has index -1, so it is ignored before any row or column lookup.
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
                ' Read for every click, but used only by the delete branch to get the autoid.
                Dim drv As DataRowView = CType(Me.dgMassnahmen.Rows(e.RowIndex).DataBoundItem, DataRowView)
                If Me.dgMassnahmen.Columns(e.ColumnIndex).Name = "colDelete" Then
                    If MsgBox("Wollen Sie die Massnahme wirklich löschen?", vbQuestion + vbYesNo) = vbYes Then
                        ' The list is reloaded only when the delete reports success; LoadDaten
                        ' keeps unsaved edits in the other rows.
                        If Dblayer.DeleteMassnahme(m_ds, CInt(drv("autoid"))) Then
                            LoadDaten()
                        End If
                    End If
                ElseIf Me.dgMassnahmen.Columns(e.ColumnIndex).Name = "colImgKosten" Then
                    ' The picker lists id and name, and its key column is "id".
                    Dim dtSpalten As New dtSpalten
                    dtSpalten.AddNeueSpalte("colKostenID", "Kosten ID", "id", 80, DataGridViewAutoSizeColumnMode.None)
                    dtSpalten.AddNeueSpalte("colKostenstellle", "Kostenstelle", "name", 180, DataGridViewAutoSizeColumnMode.Fill)
                    Dim dtKostenstellen As DataTable = FMKostenLayer.GetAlleKostenstellen(m_ds, False, True)
                    Using frmAuswahl As New FAuswahl(m_ds, "Auswahl Kostenstelle", ucStammdaten.GetPlugInIcon(), "Kostenstellenauswahl", dtKostenstellen, dtSpalten, "id")
                        frmAuswahl.StartPosition = FormStartPosition.CenterParent
                        ' The chosen key comes back as a string and is written into the bound
                        ' KostenID cell. That raises CellValueChanged and enables saving for users
                        ' with write rights.
                        frmAuswahl.RueckgabeNumericOrString = EnumRueckgabeNumericOrString.String
                        frmAuswahl.ShowDialog()
                        Me.dgMassnahmen.Rows(e.RowIndex).Cells("colKostenID").Value = frmAuswahl.AuswahlString
                    End Using
                ElseIf Me.dgMassnahmen.Columns(e.ColumnIndex).Name = "colImgZaehler" Then
                    Dim dtSpalten As New dtSpalten
                    dtSpalten.AddNeueSpalte("colZaehlerNr", "Zähler Nummer", "zaehler_nr", 100, DataGridViewAutoSizeColumnMode.None)
                    dtSpalten.AddNeueSpalte("colZaehlername", "Zähler_name", "zaehler_name", 180, DataGridViewAutoSizeColumnMode.Fill)
                    Dim dtZaehler As DataTable = FMEnergiemanagement.GetAlleZaehler(m_ds, m_EBBID)
                    ' Same flow as the cost center picker, keyed by zaehler_id, with the result
                    ' written to the ZaehlerID cell.
                    Using frmAuswahl As New FAuswahl(m_ds, "Auswahl Zähler", ucStammdaten.GetPlugInIcon(), "Zählerauswahl", dtZaehler, dtSpalten, "zaehler_id")
                        frmAuswahl.StartPosition = FormStartPosition.CenterParent
                        frmAuswahl.RueckgabeNumericOrString = EnumRueckgabeNumericOrString.String
                        frmAuswahl.ShowDialog()
                        Me.dgMassnahmen.Rows(e.RowIndex).Cells("colZaehlerID").Value = frmAuswahl.AuswahlString
                    End Using
                End If
            End If
        Catch ex As Exception
            ShowError(GetType(FEnergieMassnahmen), "Fehler" & ex.Message, ex)
        End Try
    End Sub

    Private Sub dgMassnahmen_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgMassnahmen.CellValueChanged
        ' Any cell change, including one made by the pickers, marks the form as having unsaved
        ' data.
        If m_SecPol.AllowWrite Then
            cmdSave.Enabled = True
        End If
    End Sub

    Private Sub Speichern()
        Try
            ' Only rows in Modified state are written, one UpdateMassnahme call each; new and
            ' deleted rows are handled at once by their own buttons and never reach this loop.
            For Each dr As DataRow In m_dt.Rows
                If dr.RowState = DataRowState.Modified Then
                    Dblayer.UpdateMassnahme(m_ds, dr)
                End If
            Next
            MsgBox("Speichern erfolgreich", vbInformation)
            cmdSave.Enabled = False
        Catch ex As Exception
            ShowError(GetType(FEnergieMassnahmen), "Fehler beim Speichern " & ex.Message, ex)
        End Try
    End Sub
    Private Sub cmdClose_Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        Speichern()
    End Sub

    Private Sub cmdAddMassnahme_Click(sender As Object, e As EventArgs) Handles cmdAddMassnahme.Click
        Try
            ' Only an empty box is rejected; text made of spaces is passed to InsertMassnahme.
            If Me.tbMassnahme.Text <> String.Empty Then
                ' After a successful insert the reload shows the new row and keeps pending edits
                ' in the other rows.
                If Dblayer.InsertMassnahme(m_ds, m_EBBID, Me.tbMassnahme.Text.ToString) Then
                    LoadDaten()
                End If
            Else
                MsgBox("Die Massnahme muss ausgefüllt werden.", vbInformation)
            End If

        Catch ex As Exception
            ShowError(GetType(FEnergieMassnahmen), "Fehler beim Hinzufügen " & vbCrLf & ex.Message, ex)
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' cmdSave.Enabled serves as the flag for unsaved changes. The form closes after Speichern
        ' only if saving succeeded; Speichern reports its own errors and leaves cmdSave enabled.
        If cmdSave.Enabled Then
            If MsgBox("Daten wurden noch nicht gespeichert." & vbCrLf & "Wollen Sie die Daten vorher speichern?", vbQuestion + vbYesNo) = vbYes Then
                Speichern()
                If Not cmdSave.Enabled Then
                    Me.Close()
                End If
            Else
                Me.Close()
            End If
        Else
            Me.Close()
        End If
    End Sub

    Private Sub dgMassnahmen_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgMassnahmen.DataError
        ' Cancelling stops the grid's default error dialog for values it cannot show or parse,
        ' such as a category or key missing from a combo list.
        e.Cancel = True
    End Sub

    Private Sub dgMassnahmen_CellToolTipTextNeeded(sender As Object, e As DataGridViewCellToolTipTextNeededEventArgs) Handles dgMassnahmen.CellToolTipTextNeeded
        ' The row header cells report column index -1, which has no entry in Columns.
        If e.ColumnIndex < 0 Then Exit Sub
        If dgMassnahmen.Columns(e.ColumnIndex).Name = "colImgKosten" Then
            e.ToolTipText = "Auswahl Kostenstelle"
        ElseIf dgMassnahmen.Columns(e.ColumnIndex).Name = "colImgZaehler" Then
            e.ToolTipText = "Auswahl Zähler"
        End If

    End Sub


End Class
