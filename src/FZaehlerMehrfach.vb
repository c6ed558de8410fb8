' Manages which meters are linked to one reference meter through the table
' T_EM_ZAEHLER_SUBZAEHLER_MEHRFACH. The constructor fills the meter combo, builds the grid columns
' and loads the linked rows for m_ZaehlerRefId. Adding inserts a row for the meter chosen in the
' combo. The grid's delete column removes a row by its autoid. Both actions reload the grid
' afterwards. The selection dialog only sets the combo value, so adding still needs cmdAdd.
Imports TORTERIO
Imports TORTERIO.BLL
Imports TORTERIO.XMLStructure

Public Class FZaehlerMehrfach


    ''' <summary>
    ''' Data source used for every query, insert and delete on this form; it is set once in the
    ''' constructor.
    ''' </summary>
    Private m_ds As TORTERIODataSource
    ''' <summary>
    ''' Reference meter whose links are shown; it filters LoadDaten, is written as Zaehlerrefid on
    ''' insert and is handed to the selection list filter.
    ''' </summary>
    Private m_ZaehlerRefId As Integer
    ''' <summary>
    ''' Table bound to the grid; each LoadDaten call replaces it with a fresh query result.
    ''' </summary>
    Private m_dt As DataTable

    Public Sub New(ds As TORTERIODataSource, ZaehlerRefID As Integer)
        InitializeComponent()
        ' With automatic columns off, only the columns added in LoadStruktur appear, instead of
        ' one column for every field that mzaehl.* returns.
        Me.dgZaehlerMehrfach.AutoGenerateColumns = False
        m_ds = ds
        m_ZaehlerRefId = ZaehlerRefID
        LoadDatenCombo()
        ' Columns are created before LoadDaten binds the table, so their data properties
        ' zaehler_nr and zaehler_name pick up the joined fields.
        LoadStruktur()
        LoadDaten()
    End Sub

    Private Sub LoadDatenCombo()
        Try
            Dim dt As DataTable
            dt = Dblayer.GetZaehlerdatenToEBB(m_ds, 0, True, "Bitte wählen")
            Me.cbZaehler.DisplayMember = "zaehlerbeschreibung"
            Me.cbZaehler.ValueMember = "zaehler_id"
            ' DisplayMember and ValueMember are set before DataSource, so SelectedValue yields
            ' zaehler_id, which cmdAdd_Click stores as Zaehlerid.
            Me.cbZaehler.DataSource = dt
        Catch ex As Exception
            LogHandler.ShowError(GetType(FZaehlerMehrfach), "Fehler beim Befüllen der Combobox " & vbNewLine & ex.Message, ex)
        End Try
    End Sub

    Private Sub LoadStruktur()
        Try
            FMCommon.AddTextboxColumnToDG(dgZaehlerMehrfach, "colZaehlerNR", "Zählernr.", "zaehler_nr", 10, 150,, ,, "")
            FMCommon.AddTextboxColumnToDG(dgZaehlerMehrfach, "colZaehlerName", "Zählername", "zaehler_name", 10, 150, DataGridViewAutoSizeColumnsMode.Fill)
            ' The click handler recognises this column by its name colDelete.
            FMCommon.AddDeleteColumnToDG(dgZaehlerMehrfach)
        Catch ex As Exception
            LogHandler.ShowError(GetType(FZaehlerMehrfach), "Fehler beim Laden der Struktur " & vbNewLine & ex.Message, ex)
        End Try
    End Sub

    Private Sub LoadDaten()
        Dim SQL As String
        Try
            SQL = "select mzaehl.*,zae.ZAEHLER_NAME,zae.ZAEHLER_NR from T_EM_ZAEHLER_SUBZAEHLER_MEHRFACH mzaehl" & vbNewLine
            ' A left join keeps link rows whose meter has no match in t_em_zaehler; their name and
            ' number then show as empty cells.
            SQL = SQL & "left join t_em_zaehler zae on zae.ZAEHLER_ID = mzaehl.ZaehlerID" & vbNewLine
            ' The integer is appended as text. For example, reference 42 gives "where zaehlerrefid
            ' = 42".
            SQL = SQL & "where zaehlerrefid = " & m_ZaehlerRefId
            m_dt = m_ds.RunQuery(SQL)
            dgZaehlerMehrfach.DataSource = m_dt
        Catch ex As Exception
            LogHandler.ShowError(GetType(FZaehlerMehrfach), "Fehler beim Laden der Daten " & vbNewLine & ex.Message, ex)
        End Try
    End Sub

    Private Sub cmdAuswahl_Click(sender As Object, e As EventArgs) Handles cmdAuswahl.Click
        Dim DT As DataTable
        Dim F As FAuswahl = Nothing
        Dim SpAuswahl As dtSpalten

        Try
            SpAuswahl = New dtSpalten
            SpAuswahl.AddNeueSpalte("colZaehlerNR", "Zählernr.", "zaehler_nr", 140)
            SpAuswahl.AddNeueSpalte("colZaehlerName", "Zählername.", "zaehler_name", 140, DataGridViewAutoSizeColumnMode.Fill)

            DT = Dblayer.GetZaehlerdatenToEBB(m_ds, 0, True, "Bitte wählen")
            FMEnergiemanagement.RemoveCurrentZaehler(DT, m_ZaehlerRefId)

            F = New FAuswahl(m_ds, "Auswahl Zähler", ucStammdaten.GetPlugInIcon(), "Zählersauswahl", DT, SpAuswahl, "zaehler_id")
            F.StartPosition = FormStartPosition.CenterParent
            F.ShowDialog()

            ' The dialog's AuswahlID is written into the combo, which then shows that meter as the
            ' one cmdAdd_Click will insert.
            cbZaehler.SelectedValue = F.AuswahlID
        Catch ex As Exception
            LogHandler.ShowError(GetType(FZaehlerMehrfach), "Fehler bei der Auswahl " & ex.Message, ex)
        Finally
            ' Disposing in Finally releases the dialog even if showing it or reading its result
            ' throws.
            If F IsNot Nothing Then F.Dispose()
        End Try
    End Sub


    Private Sub dgZaehlerMehrfach_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgZaehlerMehrfach.CellContentClick
        Try
            ' Header clicks report index -1, so they are ignored here.
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
                If dgZaehlerMehrfach.Columns(e.ColumnIndex).Name = "colDelete" Then
                    If MsgBox("Wollen Sie die Zählerzuweisung wirklich löschen?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        ' The grid is bound to a DataTable, so each bound item is a DataRowView
                        ' whose autoid identifies the row to delete.
                        Dim row As DataRowView = dgZaehlerMehrfach.Rows(e.RowIndex).DataBoundItem
                        Dim SQL As String = "delete from T_EM_ZAEHLER_SUBZAEHLER_MEHRFACH where autoid=" & row.Item("autoid")
                        m_ds.ExcecuteNonQuery(SQL)
                        ' The grid is re-queried rather than edited locally, so it matches the
                        ' table after the delete.
                        LoadDaten()
                    End If
                End If
            End If
        Catch ex As Exception
            LogHandler.ShowError(GetType(FZaehlerMehrfach), "Fehler" & ex.Message, ex)
        End Try

    End Sub

    Private Sub dgZaehlerMehrfach_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgZaehlerMehrfach.CellValueChanged
        ' Any cell edit enables the save button.
        cmdSave.Enabled = True
    End Sub

    Private Sub Speichern()
        Try
            For Each row As DataRow In m_dt.Rows
                Select Case row.RowState

                End Select
            Next
        Catch ex As Exception
            LogHandler.ShowError(GetType(FZaehlerMehrfach), "Fehler beim Speichern " & ex.Message, ex)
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
            Dim Upd As InsertUpateManager
            Upd = New InsertUpateManager(m_ds, "T_EM_ZAEHLER_SUBZAEHLER_MEHRFACH")
            ' Creator user and timestamp are stored alongside the reference meter and the chosen
            ' meter.
            Upd.AddDataParameter("Zaehlerrefid", m_ZaehlerRefId)
            Upd.AddDataParameter("Zaehlerid", Me.cbZaehler.SelectedValue)
            Upd.AddDataParameter("cruid", DRARALIOSecurityProvider.CurrentUser.ID)
            Upd.AddDataParameter("crdat", Now())
            Upd.PerformInsert()
            ' Reloading brings the new row and its autoid into the grid, which the delete handler
            ' needs.
            LoadDaten()
        Catch ex As Exception
            LogHandler.ShowError(GetType(FZaehlerMehrfach), "Fehler beim Hinzfügen von einem Zähler " & vbNewLine & ex.Message, ex)
        End Try
    End Sub
End Class
