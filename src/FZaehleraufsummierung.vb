' A form that lists the counters summed into one target counter, lets the user add or remove such
' assignments, and offers a selection dialog. The constructor stores the data source, group id and
' target counter id. On load the form fills the combo with the group's counters, builds the grid
' columns, then binds the assigned rows. Adding and deleting write straight to the database and
' then call LoadDaten to rebuild the grid. Every step catches its own exceptions and reports them
' through LogHandler.ShowError.
Option Explicit On
Imports TORTERIO
Imports TORTERIO.XMLStructure
Imports TORTERIO.BLL

Public Class FZaehleraufsummierung

    Private m_ds As TORTERIODataSource
    ''' <summary>
    ''' Holds the rows from GetZaehlerAufsummierte. It is replaced on every LoadDaten call, so it
    ''' always reflects the database after an insert or delete.
    ''' </summary>
    Private m_dt As DataTable
    ''' <summary>
    ''' Limits both the combo list and the selection dialog query to counters of this group.
    ''' </summary>
    Private m_Grpid As Integer
    ''' <summary>
    ''' The target counter: its assigned rows are listed, and new assignments are written under this
    ''' id.
    ''' </summary>
    Private m_Zaehler_id As Integer

    Public Sub New(ByVal ds As TORTERIODataSource, ByVal GrpID As Integer, ByVal Zaehler_id As Integer)
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        m_ds = ds
        m_Grpid = GrpID
        m_Zaehler_id = Zaehler_id
        ' The columns are built by hand in LoadStruktur. With this set, binding shows only those
        ' columns instead of one per table field.
        dgZaehlerZuw.AutoGenerateColumns = False

    End Sub

    Private Sub FZaehleraufsummierung_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Try
            ' Each loader has its own try/catch, so a failure in one still lets the next run. The
            ' columns exist before LoadDaten binds the table.
            LoadCombo()
            LoadStruktur()
            LoadDaten()
        Catch ex As Exception
            LogHandler.ShowError(GetType(FZaehleraufsummierung), "Fehler beim Laden " & ex.Message, ex)
        End Try
    End Sub

    Private Sub LoadStruktur()
        Try
            FMCommon.AddTextboxColumnToDG(dgZaehlerZuw, "colZaehler", "Zählernr.", "zaehler_nr", 10, 80, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            FMCommon.AddTextboxColumnToDG(dgZaehlerZuw, "colZaehler", "Zähler", "zaehler_name", 10, 150, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            ' The click handler recognises the delete column only by the name "colDelete".
            FMCommon.AddDeleteColumnToDG(dgZaehlerZuw)

        Catch ex As Exception
            LogHandler.ShowError(GetType(FZaehleraufsummierung), "Fehler beim Laden der Struktur " & ex.Message, ex)
        End Try
    End Sub

    Private Sub LoadDaten()
        Try
            ' Rebinding to a fresh table discards any unsaved edits in the grid.
            m_dt = Dblayer.GetZaehlerAufsummierte(m_ds, m_Zaehler_id)
            dgZaehlerZuw.DataSource = m_dt
        Catch ex As Exception
            LogHandler.ShowError(GetType(FArtikelaufsummierung), "Fehler beim Laden der Daten " & ex.Message, ex)
        End Try

    End Sub

    Private Sub LoadCombo()
        Try
            Dim dt As DataTable = Dblayer.GetZaehlerByGrpID(m_ds, m_Grpid)
            ' With zaehler_id as ValueMember, SelectedValue is an id. cmdAdd reads it, and the
            ' selection dialog sets it.
            cbZaehler.ValueMember = "zaehler_id"
            cbZaehler.DisplayMember = "zaehlerbeschreibung"
            cbZaehler.DataSource = dt
        Catch ex As Exception
            LogHandler.ShowError(GetType(FArtikelaufsummierung), "Fehler " & ex.Message, ex)
        End Try

    End Sub

    Private Sub dgArtikel_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgZaehlerZuw.CellContentClick
        Try
            ' Header clicks arrive with index -1 and are ignored.
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
                If dgZaehlerZuw.Columns(e.ColumnIndex).Name = "colDelete" Then
                    If MsgBox("Wollen Sie die Zählerzuweisung wirklich löschen?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        'Jetzt löschen
                        Dim drv As DataRowView = dgZaehlerZuw.Rows(e.RowIndex).DataBoundItem
                        ' The bound row's autoid identifies the record to delete. The grid reloads
                        ' only when the delete reports success; otherwise the row stays visible.
                        Dim bSuccess As Boolean = Dblayer.DeleteZaehlerAufsummierung(m_ds, CInt(drv("autoid")))
                        If bSuccess Then
                            LoadDaten()
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FZaehleraufsummierung), "Fehler" & ex.Message, ex)
        End Try
    End Sub

    Private Sub dgArtikel_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgZaehlerZuw.CellValueChanged
        ' Any cell edit enables saving, and Speichern disables it again.
        cmdSave.Enabled = True
    End Sub

    Private Sub Speichern()
        Try
            For Each dr As DataRow In m_dt.Rows
                Select Case dr.RowState
                End Select
            Next
            MsgBox("Speichern erfolgreich", MsgBoxStyle.Information)
            cmdSave.Enabled = False
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FZaehleraufsummierung), "Fehler beim Speichern " & ex.Message, ex)
        End Try
    End Sub

    Private Sub cmdClose_Click(sender As System.Object, e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub cmdSave_Click(sender As System.Object, e As System.EventArgs) Handles cmdSave.Click
        Speichern()
    End Sub

    Private Sub cmdAdd_Click(sender As System.Object, e As System.EventArgs) Handles cmdAdd.Click
        Try
            ' Inserts one link row: zaehler_id is the target counter, Zaehler_IDSum is the counter
            ' chosen in the combo, and cruid/crdat record the current user and time.
            Dim ium As New InsertUpateManager(m_ds, "T_EM_ZAEHLER_AUFSUMMIERUNG")

            ium.AddDataParameter("zaehler_id", m_Zaehler_id)
            ium.AddDataParameter("Zaehler_IDSum", cbZaehler.SelectedValue)
            ium.AddDataParameter("cruid", DRARALIOSecurityProvider.CurrentUser.ID)
            ium.AddDataParameter("crdat", Now)

            ium.PerformInsert()
            ' Reloads so the new assignment appears in the grid.
            LoadDaten()
        Catch ex As Exception
            LogHandler.ShowError(GetType(FZaehleraufsummierung), "Fehler " & ex.Message, ex)
        End Try
    End Sub

    Private Sub cmdZaehlerauswahl_Click(sender As System.Object, e As System.EventArgs) Handles cmdZaehlerauswahl.Click
        Try
            Dim sql As String
            ' Lists the same group's counters sorted by name. The dialog is told that zaehler_id
            ' is the id column, and it returns that value as AuswahlID.
            sql = "Select * from t_em_zaehler where gruppe=" & m_Grpid & " order by zaehler_name" & vbCrLf
            Dim dtSp As New dtSpalten
            dtSp.AddNeueSpalte("colZaehler", "Zählername", "zaehler_name", 100, DataGridViewAutoSizeColumnMode.Fill)
            dtSp.AddNeueSpalte("colZaehler", "Zählernr.", "zaehler_nr", 80, DataGridViewAutoSizeColumnMode.None)

            Using f As New FAuswahl(m_ds, "Zählerauswahl", My.Resources.Resources.PlugInIcon, "Zählerauswahl", sql, dtSp, "zaehler_id")
                f.StartPosition = FormStartPosition.CenterParent
                f.ShowDialog()
                ' Copying AuswahlID into the combo selects the matching entry, because the combo's
                ' values are zaehler_id values from the same group.
                cbZaehler.SelectedValue = f.AuswahlID
            End Using
        Catch ex As Exception
            LogHandler.ShowError(GetType(FZaehleraufsummierung), "Fehler " & ex.Message, ex)
        End Try

    End Sub
End Class
