' A dialog for picking a place ("ort") from table t_em_hgt, narrowed by two combo boxes for
' Bundesland and Bezirk. On load it builds the grid columns and fills the Bundesland combo. A
' Bundesland change reloads the Bezirk combo, and a Bezirk change queries the matching distinct
' places into the grid. Clicking a row's image cell stores that place in pHGTOrt, sets
' DialogResult to OK and closes, so the caller reads pHGTOrt after the dialog returns OK.
Imports TORTERIO
Imports TORTERIO.BLL
Imports TORTERIO.XMLStructure
Public Class FHGTOrtZuw
    Dim m_ds As TORTERIODataSource
    Dim m_dt As DataTable
    ''' <summary>
    ''' Holds the chosen place for the caller; it stays empty unless an image cell in the grid is
    ''' clicked.
    ''' </summary>
    Public pHGTOrt As String = ""

    Public Sub New(ds As TORTERIODataSource)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        m_ds = ds
        ' Keeps binding m_dt from adding a column for each DataTable column, so only the two
        ' columns built in LoadStruktur are shown.
        dgZuweisung.AutoGenerateColumns = False
    End Sub

#Region "Eventhandler"

    Private Sub FHGTOrtZuw_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try

            LoadStruktur()

            LoadComboBundeslandHGT()


        Catch ex As Exception
            LogHandler.ShowError(GetType(FHGTOrtZuw), "Fehler beim Laden " & ex.Message, ex)
        End Try
    End Sub


    Private Sub dgZuweisung_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgZuweisung.CellContentClick
        Try
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
                ' Only the image column assigns a place; clicking the place text itself does
                ' nothing.
                If (dgZuweisung.Columns(e.ColumnIndex).Name = "colZuw") Then
                    pHGTOrt = dgZuweisung.Rows(e.RowIndex).Cells("colOrt").Value
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                    MsgBox("Zuweisung erfolgreich", MsgBoxStyle.Information)
                    Me.Close()
                End If
            End If
        Catch ex As Exception
            LogHandler.ShowError(GetType(FHGTOrtZuw), "Fehler" & ex.Message, ex)
        End Try
    End Sub

    Private Sub dgZuweisung_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgZuweisung.CellValueChanged
        cmdSave.Enabled = True
    End Sub

    Private Sub cmbBundesland_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbBundesland.SelectedIndexChanged
        Try
            ' Rebinding the district combo can raise its SelectedIndexChanged and so refresh the
            ' grid as well.
            LoadComboBezirkHGT()
        Catch ex As Exception
            LogHandler.ShowError(GetType(FHGTOrtZuw), "Fehler " & ex.Message, ex)
        End Try
    End Sub

    Private Sub cmbBezirk_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbBezirk.SelectedIndexChanged
        Try
            LoadDaten()
        Catch ex As Exception
            LogHandler.ShowError(GetType(FHGTOrtZuw), "Fehler " & ex.Message, ex)
        End Try
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

#End Region

#Region "Methoden"

    Private Sub LoadStruktur()
        Try
            ' The column binds to the query's "ort" field, which the click handler reads back
            ' through the name colOrt.
            FMCommon.AddTextboxColumnToDG(Me.dgZuweisung, "colOrt", "Ort", "ort", 10, 250,
                                              DataGridViewAutoSizeColumnsMode.Fill, True, True, "", System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft, Nothing)
            FMCommon.AddImageColumnToDG(dgZuweisung, "colZuw", My.Resources.verschieben, 30, Nothing)
        Catch ex As Exception
            LogHandler.ShowError(GetType(FHGTOrtZuw), "Fehler beim Laden der Struktur " & ex.Message, ex)
        End Try
    End Sub

    Private Sub LoadDaten()
        Try
            Dim SQL As String
            ' The condition 1=1 lets each optional filter be appended with " and".
            SQL = "select distinct ort from t_em_hgt where 1=1"
            ' "Bitte wählen" is the placeholder row added by the combo loaders and means no filter
            ' at this level. With a Bundesland X chosen and the Bezirk left at the placeholder,
            ' the query becomes "select distinct ort from t_em_hgt where 1=1 and bundesland='X'
            ' order by ort".
            If cmbBundesland.SelectedValue <> "Bitte wählen" Then
                SQL &= " and bundesland='" & Replace(cmbBundesland.Text, "'", "''") & "'"
            End If
            If cmbBezirk.SelectedValue <> "Bitte wählen" Then
                SQL &= " and bezirk ='" & Replace(cmbBezirk.Text, "'", "''") & "'"
            End If

            SQL &= " order by ort"

            m_dt = m_ds.RunQuery(SQL)
            dgZuweisung.DataSource = m_dt
        Catch ex As Exception
            LogHandler.ShowError(GetType(FHGTOrtZuw), "Fehler beim Laden der Daten " & ex.Message, ex)
        End Try
    End Sub

    Private Sub LoadComboBundeslandHGT()
        Try
            Dim dt As DataTable
            dt = Dblayer.GetDistinctBundeslandHGT(m_ds)
            ' Adds the placeholder row that LoadDaten treats as "no filter".
            FMCommon.InsertLeerzeileToDatatable(dt, "bundesland", "Bundesland", "Bitte wählen")
            cmbBundesland.DisplayMember = "bundesland"
            cmbBundesland.ValueMember = "bundesland"
            cmbBundesland.DataSource = dt
        Catch ex As Exception
            LogHandler.ShowError(GetType(FHGTOrtZuw), "Fehler beim Laden der Bundesländer (HGT) " & ex.Message, ex)
        End Try
    End Sub

    Private Sub LoadComboBezirkHGT()
        Try
            Dim dt As DataTable
            ' The districts are limited to the Bundesland currently shown as text in its combo.
            dt = Dblayer.GetDistinctBezirk(m_ds, cmbBundesland.Text)
            FMCommon.InsertLeerzeileToDatatable(dt, "bezirk", "bezirk", "Bitte wählen")
            cmbBezirk.DisplayMember = "bezirk"
            cmbBezirk.ValueMember = "bezirk"
            cmbBezirk.DataSource = dt
        Catch ex As Exception
            LogHandler.ShowError(GetType(FHGTOrtZuw), "Fehler beim Laden der Bezirke (HGT) " & ex.Message, ex)
        End Try
    End Sub

#End Region


End Class
