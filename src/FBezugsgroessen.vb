Imports TORTERIO.BLL.FMCommon
Imports TORTERIO.XMLStructure
Imports LROOESecurity
Imports CommonUIControls
Imports ISH.BLL.XRaumbuch.FMSpecial
Public Class FBezugsgroessen
    ''' <summary>
    ''' Key of the unit being edited. Every query here filters by it, either directly through ebb_id
    ''' or through the property ids listed for it in t_em_ebb_rkv.
    ''' </summary>
    Dim m_EbbID As Integer
    Dim m_datasource As TORTERIODataSource
    ''' <summary>
    ''' Table returned by LoadDG and bound to dgBezug. Grid edits change its rows, and Speichern
    ''' reads their RowState to decide what to write.
    ''' </summary>
    Dim m_dt As DataTable
    Dim m_secPolicy As DRARALIOSecurityPolicy
    ''' <summary>
    ''' Heated net area of the selected energy area. It is set by BerechnungBehFlaeche and stays 0
    ''' until that has run with write permission.
    ''' </summary>
    Dim m_sumBehFl As Double
    ''' <summary>
    ''' Total gross floor area, set by BerechnungBehFlaeche. Together with m_SumNetto it gives the
    ''' gross/net factor that cbBezug_SelectedValueChanged applies.
    ''' </summary>
    Dim m_SumBrutto As Double = 0
    ''' <summary>
    ''' Net area summed over each distinct property, rooms and air spaces included. It is reset and
    ''' rebuilt on each BerechnungBehFlaeche run.
    ''' </summary>
    Dim m_SumNetto As Double = 0

    Public Sub New(ByVal ds As TORTERIODataSource, ByVal id As Integer)
        InitializeComponent()
        ' Read once here; Berechtigung and the edit, delete and calculation paths all query this
        ' policy for write permission.
        m_secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicy("Energiemanagement")
        m_datasource = ds
        m_EbbID = id
    End Sub
    Private Sub FBezugsgroessen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Columns are built by hand in LoadDgStruktur and bound by DataPropertyName, so
            ' automatic columns are switched off before any data source is set.
            dgBezug.AutoGenerateColumns = False
            LoadDgStruktur()
            LoadDG()
            LoadBezugsgr()
            ' Berechtigung enables the buttons by permission, then the next two lines disable Save
            ' and Finish again. They come back only when a grid cell changes, while cmdAdd keeps
            ' its permission state.
            Berechtigung()
            cmdSave.Enabled = False
            cmdAbschliessen.Enabled = False
            LaodComboEnergieflaechen()
            ' The handler is attached only after the combo has been bound, so binding does not
            ' trigger a calculation. The explicit call below then runs it once for the initial
            ' selection.
            AddHandler cbEnergieflaechen.SelectedIndexChanged, AddressOf cbEnergieflaechen_SelectedIndexChanged
            BerechnungBehFlaeche()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Enables Save, Finish and Add purely from write permission. Load then disables Save and
    ''' Finish again right away.
    ''' </summary>
    Private Sub Berechtigung()
        Try
            cmdSave.Enabled = m_secPolicy.AllowWrite()
            cmdAbschliessen.Enabled = m_secPolicy.AllowWrite
            cmdAdd.Enabled = m_secPolicy.AllowWrite
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FBezugsgroessen), "Fehler bei Berechtigung" & vbCrLf & ex.Message, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the quantity picker. The selected id is what cmdAdd stores, and it also drives the
    ''' suggestion in cbBezug_SelectedValueChanged.
    ''' </summary>
    Private Sub LoadBezugsgr()
        Try
            Dim SQL As String = " SELECT bezgr_id,bezgrname FROM T_EM_BEZGR  ORDER BY BEZGR"
            Dim dt As datatable = m_datasource.RunQuery(SQL)
            cbBezug.ValueMember = "bezgr_id"
            cbBezug.DisplayMember = "bezgrname"
            cbBezug.DataSource = dt
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FBezugsgroessen), "Fehler bei LoadBezugsGröße " & vbCrLf & ex.Message, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the grid columns in display order. Each DataPropertyName must match a column name
    ''' from the LoadDG query, or that column stays empty.
    ''' </summary>
    Private Sub LoadDgStruktur()
        Try
            dgBezug.Columns.Add("colID", "ID")
            dgBezug.Columns("colID").Visible = False
            dgBezug.Columns("colID").DataPropertyName = "ID"

            AddTextboxColumnToDG(dgBezug, "colBzgrName", "Bezugsgröße", "bezgrname", 100, 250, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft)
            AddTextboxColumnToDG(dgBezug, "colBzgr", "Abkürzung", "bezgr", 100, 100, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)
            AddTextboxColumnToDG(dgBezug, "colMenge", "Menge", "menge", 100, 100, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)
            Dim dgDatumVonCol As CalendarColumn = New CalendarColumn()
            dgDatumVonCol.Name = "colCalendar"
            dgDatumVonCol.Width = 80
            dgDatumVonCol.HeaderText = "Datum von"
            dgDatumVonCol.DataPropertyName = "DatumVon"
            dgBezug.Columns.Add(dgDatumVonCol)

            Dim dgDatumBisCol As CalendarColumn = New CalendarColumn()
            dgDatumBisCol.Name = "colCalendarBis"
            dgDatumBisCol.Width = 80
            dgDatumBisCol.HeaderText = "Datum bis"
            dgDatumBisCol.DataPropertyName = "DatumBis"
            dgDatumBisCol.ReadOnly = False
            dgDatumBisCol.Visible = True
            dgBezug.Columns.Add(dgDatumBisCol)


            ' The click handler recognises deletes by a column named colDelete.
            AddDeleteColumnToDG(dgBezug)
            AddTextboxColumnToDG(dgBezug, "colKommentar", "Kommentar", "kommentar", 100, 100, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)
            AddTextboxColumnToDG(dgBezug, "colEbbID", "ebb-id", "ebb_id", 10, 10, DataGridViewAutoSizeColumnsMode.None, True, False, "", DataGridViewContentAlignment.MiddleLeft)

        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FBezugsgroessen), "Fehler beim Laden der DGStruktur " & vbCrLf & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads all quantity assignments of the unit and rebinds the grid. This replaces m_dt, so
    ''' any edits not yet saved are dropped.
    ''' </summary>
    Private Sub LoadDG()
        Try
            Dim SQL As String = " SELECT id,bezgrname,bezgr,menge,t_em_zuw_bezgr_ebb.bezgr_id,t_em_zuw_bezgr_ebb.bezgr_id,ebb_id,kommentar," & vbCrLf
            ' Dates are stored as strings starting with yyyyMMdd. Taking characters 7–8, then 5–6,
            ' then 1–4 turns a value such as yyyyMMdd0000 into dd.MM.yyyy, which the calendar
            ' columns can show.
            SQL = SQL & " substring(datumvon,7,2) + '.' + substring(datumvon,5,2) + '.'+ substring(datumvon,1,4) as datumvon, " & vbCrLf
            ' An open-ended period (datumbis NULL or empty) is shown as an empty cell rather than
            ' a broken date.
            SQL = SQL & " case when ISNULL(datumbis,'') = '' then '' " & vbCrLf
            SQL = SQL & " else substring(datumbis,7,2) + '.' + substring(datumbis,5,2) + '.'+ substring(datumbis,1,4) " & vbCrLf
            SQL = SQL & " end as datumbis " & vbCrLf
            ' Sorting by quantity and then start date lists each quantity's periods in time order.
            SQL = SQL & " FROM T_EM_ZUW_BEZGR_EBB left join T_EM_bezgr on t_em_bezgr.bezgr_id = t_em_zuw_bezgr_ebb.bezgr_id WHERE ebb_id=" & m_EbbID & "  order by t_em_bezgr.bezgr_id,datumvon "
            m_dt = m_datasource.RunQuery(SQL)
            dgBezug.DataSource = m_dt
        Catch ex As Exception
            MsgBox("Fehler beim befüllen der Tabelle", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the energy-area ranges. The selected autoid is the bereichsid that
    ''' BerechnungBehFlaeche filters on.
    ''' </summary>
    Private Sub LaodComboEnergieflaechen()
        Try
            Dim sql As String = "select  distinct bereich,autoid from  T_EM_ENERGIEFLAECHEN_BEREICHE order by bereich"
            Dim dt As datatable
            dt = m_datasource.RunQuery(sql)
            cbEnergieflaechen.DisplayMember = "bereich"
            cbEnergieflaechen.ValueMember = "autoid"
            cbEnergieflaechen.DataSource = dt

        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FBezugsgroessen), "Fehler beim Befüllen der Energieflächen" & vbCrLf & ex.Message, ex)
        End Try
    End Sub
    Private Sub cbEnergieflaechen_SelectedIndexChanged(sender As Object, e As EventArgs)
        BerechnungBehFlaeche()
    End Sub
    ''' <summary>
    ''' Writes back only rows whose RowState is Modified. Deleted rows were already removed in the
    ''' database by dgBezug_CellContentClick, and new rows are inserted by cmdAdd_Click. It returns
    ''' False after showing the error, so cmdAbschliessen_Click keeps the form open.
    ''' </summary>
    Private Function Speichern() As Boolean
        Try
            Dim sql As String = ""
            For Each row As DataRow In m_dt.Rows
                Select Case row.RowState
                    Case DataRowState.Deleted
                    Case DataRowState.Modified
                        Dim datumvon As String = ""
                        Dim datumbis As String = ""
                        ' Grid dates are parsed with CDate and turned back into the stored form by
                        ' ToX8Date followed by four zeros. An empty cell is stored as an empty
                        ' string.
                        If row("datumvon").ToString <> String.Empty Then datumvon = ToX8Date(CDate(row("datumvon"))) + "0000"
                        If row("datumBis").ToString <> String.Empty Then datumbis = ToX8Date(CDate(row("datumbis"))) + "0000"
                        ' Any comma becomes a dot, the value is parsed with invariant culture and
                        ' written back with round-trip "R" formatting. For example, "12,5" becomes
                        ' 12.5 in the SQL text whatever the UI culture is.
                        Dim menge As String = Double.Parse(Replace(row("menge"), ",", "."), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture).ToString("R", System.Globalization.CultureInfo.InvariantCulture)
                        sql = "update T_EM_ZUW_BEZGR_EBB set bezgr_id = " & row("bezgr_id") & ",ebb_id=" & row("ebb_id") & ",menge=" & menge & ",datumvon='" & datumvon & "',datumbis='" & datumbis & "',kommentar='" & row("kommentar").ToString.Replace("'", "''") & "' where id =" & row("id")
                        m_datasource.ExcecuteNonQuery(sql)
                    Case Else

                End Select
            Next
            ' Marks every row unchanged, so the next save does not write the same rows again. If
            ' an update throws, this is skipped and the rows stay Modified.
            m_dt.AcceptChanges()
            cmdSave.Enabled = False
            cmdAbschliessen.Enabled = False
            Return True
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FBezugsgroessen), "Fehler beim Speichern " & vbCrLf & ex.Message, ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Any cell edit re-enables Save and Finish, but only for users with write permission. Errors
    ''' are ignored here.
    ''' </summary>
    Private Sub dgBezug_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgBezug.CellValueChanged
        Try
            If m_secPolicy.AllowWrite() Then
                cmdSave.Enabled = True
                cmdAbschliessen.Enabled = True
            End If
        Catch ex As Exception

        Finally

        End Try
    End Sub

    Private Sub dgBezug_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles dgBezug.CellFormatting
    End Sub

    Private Sub dgBezug_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgBezug.CellContentClick
        Try
            ' Header clicks arrive with an index of -1 and are ignored.
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then
                Return
            End If
            Dim row As DataGridViewRow = dgBezug.Rows(e.RowIndex)
            Dim id As Integer = CInt(row.Cells("colid").Value)
            If (dgBezug.Columns(e.ColumnIndex).Name = "colDelete") Then
                If m_secPolicy.AllowWrite() Then
                    If MsgBox("Wollen Sie den Eintrag wirklich löschen?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        ' The record is deleted in the database at once, through a command on the
                        ' data source's own connection, not through Speichern.
                        Dim sql As String = "delete from T_EM_ZUW_BEZGR_EBB where id =" & row.Cells("colid").Value
                        If m_datasource.OpenConnection() = True Then
                            Dim cmd As System.Data.Common.DbCommand = m_datasource.Connection.CreateCommand()
                            cmd.CommandText = sql
                            cmd.ExecuteNonQuery()
                            cmd.Dispose()
                            m_datasource.CloseConnection()
                            ' Removing the row from the bound grid also marks its DataRow as
                            ' Deleted in m_dt. Speichern skips Deleted rows, so the record is not
                            ' deleted a second time.
                            dgBezug.Rows.Remove(row)
                        End If
                    End If
                End If

            ElseIf (dgBezug.Columns(e.ColumnIndex).Name = "colEdit") Then

            End If
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FBezugsgroessen), "Fehler beim Laden des Fensters" & vbCrLf & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' For the quantity with id 1, Menge is prefilled with the heated net area scaled by gross/net.
    ''' For example, gross 1200, net 1000 and heated net 500 give 500 × 1.2 = 600,00. For any other
    ''' quantity the box is cleared. Errors are swallowed.
    ''' </summary>
    Private Sub cbBezug_SelectedValueChanged(sender As Object, e As EventArgs) Handles cbBezug.SelectedValueChanged
        Try
            If cbBezug.SelectedValue = 1 Then
                tbMenge.Text = FormatNumber(m_SumBrutto / m_SumNetto * m_sumBehFl, 2)
            Else
                tbMenge.Text = ""
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub dtp1_ValueChanged(sender As Object, e As EventArgs) Handles dtp1.ValueChanged
        ' This fixed dd-MM-yyyy text is what cmdAdd_Click slices by position: day at 0–1, month at
        ' 3–4, year at 6–9.
        tbDatumVon.Text = dtp1.Value.ToString("dd-MM-yyyy")
    End Sub

    Private Sub dtp1_KeyDown(sender As Object, e As KeyEventArgs) Handles dtp1.KeyDown
        ' Delete or Backspace on the picker clears the start date, and Errorprovider will then
        ' reject the add.
        If e.KeyData = Keys.Delete Or e.KeyData = Keys.Back Then
            Try
                tbDatumVon.Text = String.Empty
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        Speichern()
    End Sub

    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        ' Closes with OK without calling Speichern, so unsaved grid edits are discarded.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub cmdAbschliessen_Click(sender As Object, e As EventArgs) Handles cmdAbschliessen.Click
        ' The form closes only when the save succeeded.
        If Speichern() = True Then
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Adding a quantity first closes the previous period of the same quantity for this unit, then
    ''' inserts the new one. The grid is then reloaded from the database.
    ''' </summary>
    Private Sub cmdAdd_Click(sender As Object, e As EventArgs) Handles cmdAdd.Click
        Try
            If Errorprovider() = True Then
                Dim sql As String = ""
                Dim datumvon As String = ""

                If tbDatumVon.Text <> String.Empty Then
                    ' The dd-MM-yyyy text is reassembled as yyyyMMdd with four zeros appended, the
                    ' same twelve-character form that Speichern writes.
                    datumvon = tbDatumVon.Text.ToString.Substring(6, 4) + tbDatumVon.Text.ToString.Substring(3, 2) + tbDatumVon.Text.ToString.Substring(0, 2) + "0000"
                End If

                '--------------------------------Eintrag vorhanden----------------------------------------------------------

                sql = " Select top 1 ID from T_EM_ZUW_BEZGR_EBB where ebb_id = " & m_EbbID & "and bezgr_id = " & cbBezug.SelectedValue & " order by datumvon desc"
                ' Returns the ID of the same quantity's entry with the latest start date, if there
                ' is one.
                Dim datum = m_datasource.GetValue(sql, "ID")
                If datum IsNot Nothing Then
                    ' That entry's end date is set to the day before the new start. SUBSTRING from
                    ' position 0 with length 13 keeps the first twelve characters, matching the
                    ' stored twelve-character form.
                    sql = "update T_EM_ZUW_BEZGR_EBB set datumbis = SUBSTRING(dbo.ToX14Date(DATEADD(day, -1,  dbo.FromX14Date('" & datumvon.Replace("'", "''") & "'))),0,13) where ID = " & datum
                    m_datasource.ExcecuteNonQuery(sql)
                End If
                '--------------------------------Insert vorhanden----------------------------------------------------------

                sql = "insert into T_EM_ZUW_BEZGR_EBB(bezgr_id,ebb_id,menge,datumvon) values(" & cbBezug.SelectedValue & "," & m_EbbID & "," & Replace(tbMenge.Text.ToString.Replace(".", ""), ",", ".") & ",'" & datumvon.Replace("'", "''") & "')"
                m_datasource.ExcecuteNonQuery(sql)
                tbMenge.Text = ""
                tbDatumVon.Text = ""
                ' Reloading replaces m_dt, so any grid edits not yet saved are lost.
                LoadDG()
            End If
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FBezugsgroessen), "Fehler beim Zuweisen einer Bezugsgröße " & vbCrLf & ex.Message, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Validates the add inputs and sets or clears the error marker on each field. It returns True
    ''' only when every check passed, and False on any exception.
    ''' </summary>
    Private Function Errorprovider() As Boolean
        Try
            Dim check As Boolean
            check = True
            ''---------------Menge-----------------------------------------------------
            If IsNumeric(tbMenge.Text) AndAlso tbMenge.Text.ToString <> String.Empty AndAlso CDbl(tbMenge.Text) > 0 Then
                Error1.SetError(tbMenge, "")
            Else
                Error1.SetError(tbMenge, "Menge muss ausgefüllt werden und größer 0 sein")
                check = False
            End If
            ''---------------Datum von-----------------------------------------------------
            If tbDatumVon.Text.ToString = String.Empty Then
                Error1.SetError(dtp1, "Datum muss ausgefüllt werden!")
                check = False
            ElseIf tbDatumVon.Text.Length = 10 AndAlso IsDate(tbDatumVon.Text) <> True Then
                Error1.SetError(dtp1, "Datum wurde im falschen Format eingegeben(DD.MM.YYY) .")
                check = False
            Else
                Error1.SetError(dtp1, "")
            End If
            ''--------------------------------------------------------------------------------
            Return check
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Runs only with write permission. It reads every floor-area row of the unit's properties,
    ''' finds the heated share of each in the selected energy area, and turns it into heated gross
    ''' area. It then fills the summary labels and the three fields that
    ''' cbBezug_SelectedValueChanged uses.
    ''' </summary>
    Private Sub BerechnungBehFlaeche()
        Try
            Dim tmpbruttoDT As New DataTable
            Dim tmpnettoDt As New DataTable
            If m_secPolicy.AllowWrite Then
                Dim sql As String = ""
                sql = ""
                sql = sql & "select RKV_ID,'' as behFlaeche,'' as kubatur,'' as durchschnittlicheRaumhoehe,'' as BGFbeheizt," & vbCrLf
                sql = sql & "   case when len(flaeche.Geschossflaeche) > 0 then flaeche.Geschossflaeche else '0' end as  GESCHOSSFLAECHE,'' as Unterscheidung," & vbCrLf
                sql = sql & "   flaeche.MITTLERE_GESCHOSSHOEHE" & vbCrLf
                sql = sql & "   from QRR_GESCHOSSFLAECHE  flaeche" & vbCrLf
                ' A property is matched by the first six characters of rkv_id, compared with the
                ' lieg_id values linked to this unit.
                sql = sql & "    where left(Rkv_Id,6) in ( select lieg_id from t_em_ebb_rkv where ebb_id =" & m_EbbID & " )" & vbCrLf
                sql = sql & "    order by flaeche.rkv_id" & vbCrLf
                Dim dt = m_datasource.RunQuery(sql)
                Dim GesammtBrutto As Double = 0
                Dim SumBehAFl As Double = 0
                Dim GesammtBehFl As String = ""
                m_SumNetto = 0
                m_SumBrutto = 0
                For Each row As DataRow In dt.Rows
                    Dim sqlRaum As String = ""
                    ' Dots become commas because the value is later converted to Double through
                    ' the current culture, which is expected to use a comma as the decimal
                    ' separator.
                    row("geschossflaeche") = row("geschossflaeche").ToString.Replace(".", ",")
                    sqlRaum = vbTab & "select " & vbCrLf
                    ' Energy area per room is its area times its percent share. When the room has
                    ' no area, the air-space area is used instead.
                    sqlRaum = sqlRaum & vbTab & "sum(case when LEN(qrr_raum.flaeche) > 0 then qrr_raum.flaeche * [percent]/100 " & vbCrLf
                    sqlRaum = sqlRaum & vbTab & "else convert(float,QRR_LUFTRAUM.flaeche) * [percent]/100 end) as EnergieFlaeche" & vbCrLf
                    sqlRaum = sqlRaum & vbTab & "from t_em_energieFlaechen embf  left join t_em_energieflaechen_bereiche embfb on embf.bereichsid=embfb.autoid" & vbCrLf
                    sqlRaum = sqlRaum & vbTab & "left join qrr_raum on qrr_raum.rkv_id = embf.rkv_id" & vbCrLf
                    sqlRaum = sqlRaum & vbTab & "left join QRR_LUFTRAUM on QRR_LUFTRAUM.RKV_ID = embf.RKV_ID" & vbCrLf
                    ' The LIKE prefix match gathers every room below this floor-area row's rkv_id.
                    sqlRaum = sqlRaum & " where embf.rkv_id like '" & row("rkv_id") & "%'" & vbCrLf
                    sqlRaum = sqlRaum & "and bereichsid=" & cbEnergieflaechen.SelectedValue
                    Dim rowRaum = m_datasource.GetFirstRow(sqlRaum)
                    If Not IsDBNull(rowRaum("energieflaeche")) Then
                        row("behFlaeche") = rowRaum("Energieflaeche")
                        SumBehAFl += rowRaum("Energieflaeche").ToString.Replace(".", ",")
                        GesammtBehFl = GesammtBehFl & row("rkv_id") & ";" & rowRaum("Energieflaeche") & vbCrLf
                    Else
                        row("behFlaeche") = 0
                    End If
                    'Rechnung wird leider aufwendig um zwischen brutto und netto Umrechnen zu können
                    'ID 6281: Berechnung falsch, Luftraum nicht berücksichtigt
                    sqlRaum = vbTab & "SELECT" & vbCrLf
                    sqlRaum = sqlRaum & "gf.GES_ID," & vbCrLf
                    sqlRaum = sqlRaum & "Sum(CASE IsNumeric(GF.NTTO_STR) WHEN 1 THEN Convert(float, GF.NTTO_STR) ELSE 0 END) as NTTO" & vbCrLf
                    sqlRaum = sqlRaum & "FROM" & vbCrLf
                    sqlRaum = sqlRaum & "(" & vbCrLf
                    sqlRaum = sqlRaum & "select left(QRR_RAUM.rkv_id,14) as GES_ID,QRR_RAUM.rkv_id," & vbCrLf
                    sqlRaum = sqlRaum & "qrr_raum.FLAECHE AS NTTO_STR,convert(float,0) as BTTO_STR" & vbCrLf
                    sqlRaum = sqlRaum & "from QRR_RAUM" & vbCrLf
                    ' Net area is summed over all rooms and air spaces whose rkv_id shares the
                    ' first fourteen characters with this row.
                    sqlRaum = sqlRaum & "where rkv_id in (Select T_ITEMS_AREA.RKV_ID as idx FROM T_ITEMS_AREA Where Left(T_ITEMS_AREA.RKV_ID,14) = '" & row("rkv_id").ToString.Substring(0, 14) & "')" & vbCrLf
                    sqlRaum = sqlRaum & "union" & vbCrLf
                    sqlRaum = sqlRaum & " select left(QRR_LUFTRAUM.rkv_id,14) as GES_ID,QRR_LUFTRAUM.RKV_ID," & vbCrLf
                    sqlRaum = sqlRaum & " QRR_LUFTRAUM.flaeche,0" & vbCrLf
                    sqlRaum = sqlRaum & "from QRR_LUFTRAUM" & vbCrLf
                    sqlRaum = sqlRaum & "where RKV_ID in  (Select T_ITEMS_AREA.RKV_ID as idx FROM T_ITEMS_AREA Where Left(T_ITEMS_AREA.RKV_ID,14) = '" & row("rkv_id").ToString.Substring(0, 14) & "'  )" & vbCrLf
                    sqlRaum = sqlRaum & ") AS GF" & vbCrLf
                    sqlRaum = sqlRaum & "group by GF.GES_ID" & vbCrLf
                    sqlRaum = sqlRaum & "order by gf.GES_ID" & vbCrLf
                    Dim defaultRow = m_datasource.GetFirstRow(sqlRaum)
                    If Not IsDBNull(defaultRow("ntto")) AndAlso Not IsDBNull(row("behFlaeche")) AndAlso Not IsDBNull(row("geschossflaeche")) Then
                        If row("behFlaeche") > 0 Then
                            ' The heated net area is scaled by floor area over net area. For
                            ' example, heated 50, floor area 120 and net 100 give a heated gross
                            ' area of 60.
                            row("BGFbeheizt") = (row("behFlaeche") * row("geschossflaeche").ToString.Replace(".", ",")) / defaultRow("ntto")
                            GesammtBrutto = GesammtBrutto + row("BGFbeheizt").ToString.Replace(".", ",")
                        Else
                            row("BGFbeheizt") = 0
                        End If
                    Else
                        row("BGFbeheizt") = 0
                    End If
                Next
                Dim GesammtBehflNetto As Double = 0
                Dim GesammtBehflBrutto As Double = 0
                Dim GesammtGesFl As Double = 0
                ' Totals are summed over every row. Rows with no heated area were set to 0 above,
                ' so they add nothing.
                For Each row As DataRow In dt.Rows
                    GesammtBehflNetto = GesammtBehflNetto + row("behFlaeche")
                    GesammtBehflBrutto = GesammtBehflBrutto + row("bgfBeheizt")
                    GesammtGesFl = GesammtGesFl + row("geschossflaeche")
                Next
                ' The net area of each property of the unit, as the gross area sums them all.
                For Each liegid As String In (From row As DataRow In dt.Rows Select row("rkv_id").ToString.Substring(0, 6)).Distinct()
                    m_SumNetto += GetNettoFlaeche(m_datasource, liegid, tmpnettoDt, True)
                Next
                m_SumBrutto = GesammtGesFl
                m_sumBehFl = GesammtBehflNetto
                lbBrutto.Text = "Bruttofläche : " & FormatNumber(GesammtGesFl, 2) & " m²"
                lbNetto.Text = "Nettofläche : " & FormatNumber(m_SumNetto, 2) & " m²"
                ' The factor is gross over net. For example, 1200 over 1000 is shown as 1,20.
                lbFaktor.Text = "Umrechnungsfaktor : " & FormatNumber(GesammtGesFl / m_SumNetto, 2)
                lbBehFlBrutto.Text = "zugewiesene beheizte Bruttofläche: " & FormatNumber(GesammtBehflBrutto, 2) & " m²"
                lbBehFl.Text = "zugewiesene beheizte Nettofläche: " & FormatNumber(GesammtBehflNetto, 2) & " m²"
                Dim SqlZugueRaueme As String = "select count(*) as alleRaueme," & vbCrLf
                SqlZugueRaueme = SqlZugueRaueme & "(select count(*) from T_EM_ENERGIEFLAECHEN en inner join qrr_raum qrr  on qrr.RKV_ID = en.RKV_ID  where bereichsid=" & cbEnergieflaechen.SelectedValue & " and left(en.Rkv_Id,6)  in ( select lieg_id from t_em_ebb_rkv where ebb_id =" & m_EbbID & " )) as zugewieseneRaueme" & vbCrLf
                SqlZugueRaueme = SqlZugueRaueme & "from qrr_raum   where left(Rkv_Id,6) in ( select lieg_id from t_em_ebb_rkv where ebb_id =" & m_EbbID & " )" & vbCrLf
                Dim raueme = m_datasource.RunQuery(SqlZugueRaueme)
                If dt.Rows.Count > 0 Then
                    Dim row1 = raueme.Rows(0)
                    ' Shows assigned rooms as a share of all rooms of the unit's properties. For
                    ' example, 30 of 120 is shown as 25,00 %.
                    lbFaktorBehRaume.Text = "Zugewiesene Räume: " & FormatNumber((row1("zugewieseneRaueme") / row1("alleRaueme")) * 100, 2) & " %"
                End If
            End If

        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FBezugsgroessen), "Fehler bei der Berechnung der beheizten Fläche. " & vbCrLf & ex.Message, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Ermittelt die Bruttofläche einer Liegenschaft
    ''' </summary>
    ''' <param name="ds">Datasource der Datenbank</param>
    ''' <param name="tliegid">Liegenschaftsrkvid</param>
    ''' <param name="dtBrutto">gibt die Datatable mit der eigentlichen Abfrage zurück</param>
    Public Shared Function GetBruttoFlaeche(ByVal ds As TORTERIODataSource, ByVal tliegid As String, ByRef dtBrutto As DataTable) As Double
        ' On an exception the error is shown and the function returns the Double default of 0.
        Try
            Dim DblGesBrutto As Double = 0
            Dim dt As New DataTable
            ' The SQL turns dots into commas, and the thread culture is switched to de-DE below.
            ' This way the implicit Double conversion of "fl" reads "12.5" correctly as 12,5.
            Dim sql As String = "select *,replace(geschossflaeche,'.',',') as fl from qrr_geschossflaeche where left(rkv_id,6)='" & tliegid & "'"
            Dim tmpcult As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
            System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("de-DE")
            dt = ds.RunQuery(sql)
            For Each row As DataRow In dt.Rows
                If row IsNot Nothing Then
                    If Not IsDBNull(row("fl")) AndAlso row("fl").ToString <> String.Empty Then

                        DblGesBrutto += row("fl")
                    End If
                End If
            Next
            dtBrutto = dt
            ' Restores the caller's culture after the conversions.
            System.Threading.Thread.CurrentThread.CurrentCulture = tmpcult
            Return DblGesBrutto
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FBezugsgroessen), "Fehler bei der Berechung der Brutto Fläche. " & vbCrLf & ex.Message, ex)
        End Try
    End Function
    ''' <summary>
    ''' Ermittelt die Nettofläche einer Liegenschaft
    ''' </summary>
    ''' <param name="ds">Datasource der DB</param>
    ''' <param name="tliegid">Lieg Rkv Id</param>
    ''' <param name="dtNetto">Property DataTable (mit dtNetto.Rows(0)("Summe") kann die eigentliche Nettosumme der Liegenschaft erhalten werden</param>
    ''' <param name="Luftraum">True, wenn der Luftraum berücksichtigt werden soll.</param>
    Public Shared Function GetNettoFlaeche(ByVal ds As TORTERIODataSource, ByVal tliegid As String, ByRef dtNetto As DataTable, ByVal Luftraum As Boolean) As Double
        Try
            Dim DblGesNetto As Double = 0

            Dim sql As String = ""
            ' With Luftraum set, a second row adds the air-space total and the loop sums both
            ' rows. Without it, only room areas count.
            If Luftraum Then
                sql = "select sum(flaeche) as summe from qrr_raum where left(rkv_id,6) = '" & tliegid & "' union select sum(convert( float,flaeche)) from qrr_luftraum where left(rkv_id,6) = '" & tliegid & "'"
            Else
                sql = "select sum(flaeche) as summe from qrr_raum where left(rkv_id,6) = '" & tliegid & "'"
            End If

            dtNetto = ds.RunQuery(sql)
            For Each row As DataRow In dtNetto.Rows
                If row IsNot Nothing Then
                    If Not IsDBNull(row("summe")) Then
                        ' NULL sums, which occur when nothing matched, are skipped, so a property
                        ' without rooms contributes 0.
                        DblGesNetto += row("summe")
                    End If
                End If
            Next
            Return DblGesNetto
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FBezugsgroessen), "Fehler bei der Berechnung der Netto Fläche " & vbCrLf & ex.Message, ex)
        End Try
    End Function
    ''' <summary>
    ''' Ermittelt die beheizte Fläche einer Liegenschaft mit Einbindung der Energieflächen
    ''' </summary>
    ''' <param name="ds">Datasource der DB</param>
    ''' <param name="bereichsid">Energieflächen-Bereiche Automatische PK</param>
    Public Shared Function GetBeheizteFlaeche(ByVal ds As TORTERIODataSource, ByVal ebbID As Integer, ByVal bereichsid As Integer) As Double
        Try
            Dim DblGesBeheizteFlaeche As Double = 0
            ' Selects every energy-area assignment in the given range for the unit's properties,
            ' together with its percent share.
            Dim strSQL As String = "select embf.rkv_id,  [percent] from t_em_EnergieFlaechen embf where left(embf.rkv_id,6) in (select lieg_id from t_em_ebb_rkv where ebb_id =" & ebbID & ")" & vbCrLf
            strSQL = strSQL & " and bereichsid = " & bereichsid
            Dim dt As DataTable = ds.RunQuery(strSQL)
            For Each row As DataRow In dt.Rows
                Dim strSQl2 As String = "select flaeche from qrr_raum where rkv_id='" & row("rkv_id") & "' union select flaeche from qrr_luftraum where rkv_id='" & row("rkv_id") & "'"
                Dim dt2 As DataTable = ds.RunQuery(strSQl2)
                If dt2.Rows.Count <> 0 Then
                    ' Only the first area row returned is used. For example, 80 m² at 50 percent
                    ' adds 40. Entries with no room or air-space row add nothing.
                    DblGesBeheizteFlaeche += dt2.Rows(0)("flaeche") * row("percent") / 100
                End If
            Next
            Return DblGesBeheizteFlaeche
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FBezugsgroessen), "Fehler bei der Berechnung von beheizter Fläche.  " & vbCrLf & ex.Message, ex)
        End Try
    End Function

End Class
