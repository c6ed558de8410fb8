' Shows, read-only, the meters assigned to one tariff, with each meter's EBB type and EBB name.
' The constructor stores the data source and tariff id, builds the grid columns, then queries and
' binds the data. Errors in either step are shown through LogHandler rather than thrown, leaving
' the form open with an empty or partial grid.
Imports TORTERIO
Imports TORTERIO.XMLStructure

Public Class FZuweisungenTarifZaehler
    Dim m_ds As TORTERIODataSource
    Dim m_tarifId As Integer

    Public Sub New(ds As TORTERIODataSource, TarifId As Integer)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        dgDaten.AutoGenerateColumns = False
        m_ds = ds
        m_tarifId = TarifId
        ' Columns must exist before binding: with AutoGenerateColumns off, the grid shows only
        ' these columns.
        LoadStruktur()
        LoadDaten()
    End Sub

    Private Sub LoadStruktur()
        Try
            ' The data property names must match the query aliases TYPBEZEICHNUNG, ebbname and
            ' zaehlername; TARIF_ID is selected but has no column.
            BLL.FMCommon.AddTextboxColumnToDG(dgDaten, "colEBBTyp", "EBB-Typ", "TYPBEZEICHNUNG", 10, 100, DataGridViewAutoSizeColumnsMode.Fill, False, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            BLL.FMCommon.AddTextboxColumnToDG(dgDaten, "colEBB", "EBB", "ebbname", 10, 100, DataGridViewAutoSizeColumnsMode.Fill, False, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            BLL.FMCommon.AddTextboxColumnToDG(dgDaten, "colZaehler", "Zähler", "zaehlername", 10, 100, DataGridViewAutoSizeColumnsMode.Fill, False, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
        Catch ex As Exception
            LogHandler.ShowError(GetType(FZuweisungenTarifZaehler), "Fehler beim Erstellen der Struktur " & vbNewLine & ex.Message, ex)
        End Try

    End Sub

    Private Sub LoadDaten()

        Try

            Dim sSql As String = ""
            ' The meter label joins name and number, e.g. "Main / 4711".
            sSql += "select ebb.BEZEICHNUNG as ebbname ,zae.TARIF_ID,zae.zaehler_name + ' / ' + zae.zaehler_nr  as zaehlername,typ.TYPBEZEICHNUNG " & vbNewLine
            sSql += "from T_EM_ZAEHLER zae" & vbNewLine
            ' Left joins keep meters without an EBB or EBB type; those cells stay empty.
            sSql += "left join t_em_ebb ebb   on zae.EBB_ID = ebb.EBB_ID" & vbNewLine
            sSql += "left join T_EM_EBBTYP typ on typ.TYP_ID = ebb.TYP_ID" & vbNewLine
            sSql += "where zae.TARIF_ID =" & CStr(m_tarifId) & vbNewLine
            Dim dt As DataTable = m_ds.RunQuery(sSql)
            dgDaten.DataSource = dt


        Catch ex As Exception
            LogHandler.ShowError(GetType(FZuweisungenTarifZaehler), "Fehler beim Laden der Daten " & vbNewLine & ex.Message, ex)
        End Try
    End Sub

    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub
End Class
