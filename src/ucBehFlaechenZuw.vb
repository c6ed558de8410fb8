' A user control that lists each EBB record with its lieg_id and its current quantity for bezgr_id
' 1, works out a summed area per row from T_EM_ENERGIEFLAECHEN and QRR_RAUM, and shows the result
' in dgEbb. On load, the grid columns are built first and the data is queried afterwards; toggling
' chkAnzeige runs the data load again. m_dt holds the loaded table, and the grid, the filter and
' the update loop all work on it. cmdUebernahme writes the area of each ticked row into
' T_EM_ZUW_BEZGR_EBB as a new quantity row.
Imports TORTERIO
Imports TORTERIO.XMLStructure
Imports System.Linq


Public Class ucBehFlaechenZuw
    Dim m_ds As TORTERIODataSource
    Dim m_dt As DataTable


    ''' <summary>
    ''' Turning off AutoGenerateColumns means only the columns added in LoadStruktur appear, not
    ''' every column the query returns.
    ''' </summary>
    Public Sub New(ds As TORTERIODataSource)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        m_ds = ds
        '
        dgEbb.AutoGenerateColumns = False
    End Sub

    Private Sub ucBehFlaechenzuw_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            LoadStruktur()
            LoadDaten()
        Catch ex As Exception
            LogHandler.ShowError(GetType(ucBehFlaechenZuw), "Fehler beim Laden " & ex.Message, ex)
        End Try
    End Sub

    Private Sub LoadStruktur()
        Try
            BLL.FMCommon.AddTextboxColumnToDG(dgEbb, "colEBBID", "EBB-ID", "ebb_id", 10, 50, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            BLL.FMCommon.AddTextboxColumnToDG(dgEbb, "colEBBBez", "Bezeichnung", "Bezeichnung", 100, 350, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            BLL.FMCommon.AddTextboxColumnToDG(dgEbb, "colLIEGID", "LIEG-ID", "lieg_id", 10, 90, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            BLL.FMCommon.AddTextboxColumnToDG(dgEbb, "colMenge", "eingegebene Bezugsgröße", "menge", 10, 100, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            BLL.FMCommon.AddTextboxColumnToDG(dgEbb, "colbehFlaeche", "zugewiesen beh. Fläche", "behFlaeche", 10, 100, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            ' This checkbox column has no data property, so its ticks live only in the grid and
            ' are lost whenever LoadDaten rebinds a new table.
            BLL.FMCommon.AddCheckboxColumnToDG(dgEbb, "colCHK", "beh. Fläche übernehmen", "", 100, DataGridViewAutoSizeColumnsMode.None, False, True, False)

        Catch ex As Exception
            LogHandler.ShowError(GetType(ucBehFlaechenZuw), "Fehler beim Laden der Struktur " & ex.Message, ex)
        End Try
    End Sub

    Private Sub LoadDaten()
        Try
            Dim sql As String
            sql = ""
            sql += "select distinct ebb.EBB_ID,BEZEICHNUNG,erkv.lieg_id," & vbNewLine
            ' The subquery takes the newest row by id among those with an empty or null datumbis,
            ' so it picks the most recent open assignment for bezgr_id 1.
            sql += "(select top 1 menge from T_EM_ZUW_BEZGR_EBB zuw where zuw.ebb_id = ebb.EBB_ID and bezgr_id=1 and (len(datumbis) = 0 or datumbis is null) order by id desc) as menge" & vbNewLine
            sql += " from t_em_ebb ebb" & vbNewLine
            ' The left join keeps EBBs that have no RKV link, with a null lieg_id. An EBB with
            ' several distinct lieg_ids yields one row per lieg_id.
            sql += "left join T_EM_EBB_RKV erkv on ebb.EBB_ID = erkv.EBB_ID  " & vbNewLine
            m_dt = m_ds.RunQuery(sql)
            ' This column is filled per row below. Rows without a lieg_id, or without a result
            ' row, keep DBNull here.
            m_dt.Columns.Add("behFlaeche")
            Dim duplicates As New List(Of DataRow)

            For Each row As DataRow In m_dt.Rows
                If Not IsDBNull(row("lieg_id")) Then
                    Dim sql1 As String
                    sql1 = ""
                    ' Each area is weighted by its percent. For example, percent 50 on a FLAECHE
                    ' of 120 contributes 60 to the sum.
                    sql1 += "select  SUM( flae.[percent]*qrr.FLAECHE/100) as behflaeche" & vbNewLine
                    sql1 += "from T_EM_ENERGIEFLAECHEN flae" & vbNewLine
                    sql1 += "left join QRR_RAUM qrr on QRr.RKV_ID = flae.RKV_ID" & vbNewLine
                    ' A room counts when the first six characters of its RKV_ID begin with the
                    ' row's lieg_id. Quotes are doubled so the value stays inside the string
                    ' literal.
                    sql1 += "where BereichsID=1 and left(flae.RKV_ID,6) like '" & row("lieg_id").ToString().Replace("'", "''") & "%'" & vbNewLine

                    Dim row1 As DataRow = m_ds.GetFirstRow(sql1)

                    If Not row1 Is Nothing Then
                        row("behFlaeche") = row1("behflaeche")
                    End If
                End If

            Next

            ' Leereinträge ausblenden 
            If chkAnzeige.Checked = False Then
                For Each row As DataRow In m_dt.Rows
                    If IsDBNull(row("behFlaeche")) Then
                        If IsDBNull(row("menge")) Then
                            ' Rows are only collected here, because removing them while
                            ' enumerating m_dt.Rows would invalidate the loop. A row is hidden
                            ' only when both the quantity and the area are empty.
                            duplicates.Add(row)

                        End If
                    End If

                Next

                For Each dup As DataRow In duplicates
                    m_dt.Rows.Remove(dup)
                Next
            End If

            dgEbb.DataSource = m_dt

        Catch ex As Exception
            LogHandler.ShowError(GetType(ucBehFlaechenZuw), "Fehler beim Laden der Daten " & ex.Message, ex)
        End Try
    End Sub

    Private Sub dgebb_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgEbb.CellContentClick
        Try
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
                Dim colName As String
                colName = dgEbb.Columns(e.ColumnIndex).Name
                Select Case colName
                    Case "colDelete"
                        MsgBox("Wollen Sie die Einheit wirklich löschen?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question)
                End Select
            End If
        Catch ex As Exception
            LogHandler.ShowError(GetType(ucBehFlaechenZuw), "Fehler" & ex.Message, ex)
        End Try
    End Sub

    Private Sub dgebb_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgEbb.CellValueChanged

    End Sub
    Private Sub Speichern()
        Try
            For Each row As DataRow In m_dt.Rows
                Dim state = row.RowState

            Next

            MsgBox("Speichern erfolgreich", MsgBoxStyle.Information)
        Catch ex As Exception
            LogHandler.ShowError(GetType(ucBehFlaechenZuw), "Fehler beim Speichern " & ex.Message, ex)
        End Try
    End Sub

    Private Sub chkAnzeige_CheckedChanged(sender As Object, e As EventArgs) Handles chkAnzeige.CheckedChanged
        ' This rereads everything into a fresh m_dt. LoadStruktur is not rerun, so the columns are
        ' not added twice.
        LoadDaten()
    End Sub

    Private Sub cmdUebernahme_Click(sender As Object, e As EventArgs) Handles cmdUebernahme.Click

        Try
            Dim okmeldung As Boolean = False


            If MsgBox("Wollen Sie die beh. Flächen wirklich ins Energiemanagement übernehmen?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                For Each row As DataGridViewRow In dgEbb.Rows

                    ' Only rows that are ticked and have a computed area are written. Each one
                    ' becomes a new insert, and existing rows are not updated.
                    If row.Cells("colCHK").Value = True AndAlso Not IsDBNull(row.Cells("colBehFlaeche").Value) Then
                        Dim im As BLL.InsertUpateManager
                        im = New BLL.InsertUpateManager(m_ds, "T_EM_ZUW_BEZGR_EBB")
                        im.AddDataParameter("bezgr_id", 1)
                        im.AddDataParameter("ebb_id", row.Cells("Colebbid").Value)
                        ' CInt rounds the area to a whole number, so 60.4 is stored as 60.
                        im.AddDataParameter("menge", CInt(row.Cells("colbehFlaeche").Value))
                        ' Only the first 12 characters of the ToX14Date text are stored as
                        ' datumvon.
                        im.AddDataParameter("datumvon", BLL.FMCommon.ToX14Date(Now).Substring(0, 12))
                        im.PerformInsert()
                        okmeldung = True
                    End If

                Next
                ' Hinweis wenn Übernahme geklappt hat
                If okmeldung Then
                    MsgBox("Übernahme erfolgreich", MsgBoxStyle.Information)
                    ' The button stays disabled after a successful run until the next cell click,
                    ' so the same inserts are not repeated by accident.
                    cmdUebernahme.Enabled = False
                End If


            End If

        Catch ex As Exception
            LogHandler.ShowError(GetType(ucBehFlaechenZuw), "Fehler bei der Übernahme " & ex.Message, ex)
        End Try

    End Sub

    Private Sub dgEbb_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgEbb.CellClick
        cmdUebernahme.Enabled = True
    End Sub
End Class
