' Lets the user copy one existing consumption record onto other meters. The record is fixed by the
' VB_ID passed to the constructor. On load, the form builds the columns of both grids and fills
' dgEBB with EBBs and their types. Clicking an EBB row loads that EBB's meters into dgZaehler and
' stores the EBB id in m_EBBID. Clicking the image column of a meter row then inserts a copy of
' the header and its detail rows, reassigned to that meter, the stored EBB and the current user.
' m_ds is the one data source used for every query and insert.
Imports TORTERIO
Imports TORTERIO.BLL

Public Class FZaehlerAutomAnlegen
    ''' <summary>
    ''' Source for every query and insert in this form; it is passed in by the caller and not
    ''' created here.
    ''' </summary>
    Dim m_ds As XMLStructure.TORTERIODataSource
    ''' <summary>
    ''' Table bound to dgEBB; Speichern walks its rows by RowState.
    ''' </summary>
    Dim m_dt As DataTable
    ''' <summary>
    ''' m_VBID stays fixed as the id of the record being copied; m_EBBID is 0 until an EBB row is
    ''' clicked and then holds the last clicked EBB.
    ''' </summary>
    Dim m_VBID, m_EBBID As Integer

    Public Sub New(ds As XMLStructure.TORTERIODataSource, VB_ID As Integer)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        m_ds = ds
        m_VBID = VB_ID

        ' With auto-generation off, only the columns added in LoadStruktur and LoadStrukturZaehler
        ' appear, each bound by its data property name.
        dgEBB.AutoGenerateColumns = False
        dgZaehler.AutoGenerateColumns = False
    End Sub

    Private Sub FZaehlerAutomAnlegen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Columns are added before LoadDaten binds the table; each step catches and reports
            ' its own errors, so a failed step does not stop the next one.
            LoadStruktur()
            LoadStrukturZaehler()
            LoadDaten()
        Catch ex As Exception
            LogHandler.ShowError(GetType(FZaehlerAutomAnlegen), "Fehler beim Laden " & ex.Message, ex)
        End Try

    End Sub

    Private Sub LoadStruktur()
        Try
            ' The data property names typbezeichnung and ebbbezeichnung must match columns
            ' returned by GetEBBsUndTypen.
            FMCommon.AddTextboxColumnToDG(Me.dgEBB, "colEBBTyp", "EBB-Typen", "typbezeichnung", 10, 150, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            FMCommon.AddTextboxColumnToDG(Me.dgEBB, "colEBB", "EBB", "ebbbezeichnung", 10, 150, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)

        Catch ex As Exception
            LogHandler.ShowError(GetType(FZaehlerAutomAnlegen), "Fehler beim Laden der Struktur " & ex.Message, ex)
        End Try
    End Sub
    Private Sub LoadDaten()
        Try
            ' Besides the displayed names, the table must carry ebb_id, which dgEBB_CellClick
            ' reads from the bound row.
            m_dt = FMEnergiemanagement.GetEBBsUndTypen(m_ds)
            dgEBB.DataSource = m_dt
        Catch ex As Exception
            LogHandler.ShowError(GetType(FZaehlerAutomAnlegen), "Fehler beim Laden der Daten " & ex.Message, ex)
        End Try
    End Sub

    Private Sub LoadStrukturZaehler()
        Try
            FMCommon.AddTextboxColumnToDG(Me.dgZaehler, "colZaehler", "Zähler", "zaehlerbezeichnung", 10, 180, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)

            ' The column name colZuw is what dgZaehler_CellClick matches to start the copy.
            FMCommon.AddImageColumnToDG(Me.dgZaehler, "colZuw", My.Resources.verschieben, 30, Nothing)
        Catch ex As Exception
            LogHandler.ShowError(GetType(FZaehlerAutomAnlegen), "Fehler " & ex.Message, ex)
        End Try
    End Sub
    Private Sub LoadDatenEBB(EBBID As Integer)
        Try
            ' Stored before the query runs, so the target EBB changes even if loading its meters
            ' fails.
            m_EBBID = EBBID
            ' The returned table must provide zaehlerbezeichnung for display and zaehler_id for
            ' the copy.
            Dim dt As DataTable = Dblayer.GetZaehlerByEBBID(m_ds, EBBID, 0, "Zaehler_nr")
            dgZaehler.DataSource = dt

        Catch ex As Exception
            LogHandler.ShowError(GetType(FZaehlerAutomAnlegen), "Fehler " & ex.Message, ex)
        End Try
    End Sub

    Private Sub Speichern()
        Try
            For Each dr As DataRow In m_dt.Rows
                Select Case dr.RowState

                    Case DataRowState.Added
                    Case DataRowState.Deleted
                    Case DataRowState.Modified

                End Select
            Next

            MsgBox("Speichern erfolgreich", vbInformation + vbOKOnly)
            ' Reached only when the loop finishes without an exception.
            cmdSave.Enabled = False

        Catch ex As Exception
            LogHandler.ShowError(GetType(FZaehlerAutomAnlegen), "Fehler beim Speichern " & ex.Message, ex)
        End Try
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Close()
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        Speichern()
    End Sub

    Private Sub cmdAbschliessen_Click(sender As Object, e As EventArgs) Handles cmdAbschliessen.Click
    End Sub

    Private Sub dgEBB_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgEBB.CellClick

        Try
            ' Row index -1 is the column header and column index -1 the row header, so clicks
            ' there are ignored.
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
                ' The grid is bound to a DataTable, so the bound item of a row is a DataRowView.
                Dim drv As DataRowView = dgEBB.Rows(e.RowIndex).DataBoundItem

                ' The Object value of ebb_id is implicitly converted to the Integer parameter.
                LoadDatenEBB(drv("ebb_id"))

            End If

        Catch ex As Exception
            LogHandler.ShowError(GetType(FZaehlerAutomAnlegen), "Fehler" & ex.Message, ex)
        End Try
    End Sub

    Private Sub dgZaehler_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgZaehler.CellClick
        Try
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
                Dim drv As DataRowView = dgZaehler.Rows(e.RowIndex).DataBoundItem
                ' Only clicks in the image column act; clicks in the name column do nothing.
                Select Case dgZaehler.Columns(e.ColumnIndex).Name
                    Case "colZuw"
                        If MsgBox("Wollen Sie den Verbrauch wirklich kopieren?", vbQuestion + vbYesNo) = vbYes Then

                            'KopfVerbrauch mit m_VBID kopieren
                            Dim sql As String = "select * from t_em_verbrauch where vb_id=" & m_VBID
                            ' If no header has this id, dt.Rows(0) throws and the outer handler
                            ' shows the error without inserting anything.
                            Dim dt As DataTable = m_ds.RunQuery(sql)
                            'für einen Verbrauch sind es nur ein Kopfsatz und evtl. mehrere Details
                            Dim dr As DataRow = dt.Rows(0)

                            ' The new header copies the source fields but takes the clicked meter,
                            ' the stored EBB and the current user, and resets gmko, gmkonetto and
                            ' gmeh to 0.
                            Dim Iup As New InsertUpateManager(m_ds, "t_em_verbrauch")
                            Iup.AddDataParameter("versorger_id", dr("versorger_id"))
                            Iup.AddDataParameter("ebb_id", m_EBBID)
                            Iup.AddDataParameter("gmko", 0)
                            Iup.AddDataParameter("gmkonetto", 0)
                            Iup.AddDataParameter("gmeh", 0)
                            Iup.AddDataParameter("zaehler_id", drv("zaehler_id"))
                            Iup.AddDataParameter("tarif_id", dr("tarif_id"))
                            Iup.AddDataParameter("zeit_von", dr("zeit_von"))
                            Iup.AddDataParameter("zeit_bis", dr("zeit_bis"))
                            Iup.AddDataParameter("jahr", dr("jahr"))
                            Iup.AddDataParameter("tage", dr("tage"))
                            Iup.AddDataParameter("uid", DRARALIOSecurityProvider.CurrentUser.ID)
                            Iup.AddDataParameter("kennnr", dr("kennnr"))
                            Iup.AddDataParameter("anmerkung", dr("anmerkung"))
                            Iup.PerformInsert()

                            Dim VbId As Integer
                            ' The copied details must point at the new header, so this lookup has
                            ' to follow the header insert above and reads this user's newest header
                            ' of this meter; m_VBID stays the id of the source record.
                            sql = "select max(vb_id)   as maxId from t_em_verbrauch where zaehler_id=@zaehlerid and uid=@uid"
                            ' Takes the highest vb_id for this meter and user; for example, if the
                            ' insert above produced 57 and that is the maximum, every copied
                            ' detail gets vb_id 57.
                            VbId = m_ds.RunQuery(sql, {m_ds.GetNewParameter("zaehlerid", drv("zaehler_id")), m_ds.GetNewParameter("uid", DRARALIOSecurityProvider.CurrentUser.ID)}).Rows(0)("maxId")

                            ' Details are read by the source id m_VBID, not by the new header id.
                            sql = "select * from t_em_verbrauch_detail where vb_id=" & m_VBID
                            dt = m_ds.RunQuery(sql)

                            ' Reuses dr for each detail row, and each row becomes one insert; with
                            ' no detail rows only the header is copied.
                            For Each dr In dt.Rows

                                ' A new manager is created for each detail row, so each insert is
                                ' built from that row's parameters.
                                Dim Iup2 As New InsertUpateManager(m_ds, "t_em_verbrauch_detail")
                                Iup2.AddDataParameter("vb_id", VbId)
                                Iup2.AddDataParameter("Zaehler_id", drv("zaehler_id"))
                                Iup2.AddDataParameter("uid", DRARALIOSecurityProvider.CurrentUser.ID)
                                ' The entry date is set to the current time instead of being
                                ' copied from the source.
                                Iup2.AddDataParameter("datum_erfassung", Now())
                                Iup2.AddDataParameter("ebb_id", m_EBBID)

                                Iup2.AddDataParameter("posnr", dr("posnr"))
                                Iup2.AddDataParameter("preis_id", dr("preis_id"))
                                Iup2.AddDataParameter("artikel_id", dr("artikel_id"))
                                Iup2.AddDataParameter("Versorger_ID", dr("versorger_id"))
                                Iup2.AddDataParameter("tarif_id", dr("tarif_id"))

                                Iup2.AddDataParameter("zeit_von", dr("zeit_von"))
                                Iup2.AddDataParameter("Zeit_bis", dr("zeit_bis"))
                                Iup2.AddDataParameter("Jahr", dr("jahr"))
                                Iup2.AddDataParameter("monat", dr("monat"))

                                Iup2.AddDataParameter("vmenge", dr("vmenge"))
                                Iup2.AddDataParameter("menge", dr("menge"))
                                Iup2.AddDataParameter("menge_ve", dr("menge_ve"))
                                Iup2.AddDataParameter("menge_a", dr("menge_a"))
                                Iup2.AddDataParameter("menge_e", dr("menge_e"))
                                Iup2.AddDataParameter("preis", dr("preis"))
                                Iup2.AddDataParameter("preis_a", dr("preis_a"))
                                Iup2.AddDataParameter("preis_e", dr("preis_e"))
                                Iup2.AddDataParameter("mefaktor", dr("mefaktor"))
                                Iup2.PerformInsert()

                            Next
                            ' Shown only after the header and every detail insert have run without
                            ' an exception.
                            MsgBox("Daten angelegt", vbInformation + vbOKOnly)
                        End If
                End Select

            End If

        Catch ex As Exception
            LogHandler.ShowError(GetType(FZaehlerAutomAnlegen), "Fehler" & ex.Message, ex)
        End Try
    End Sub
End Class
