' Shows, for one emission, year and ent ID, a grid of suppliers with their factor, lets the user
' edit the factors and writes them to T_EM_EMISSION_VERSORGER. LoadDG fills the table m_dt, which
' the grid, the filter and the save routine all share. Cell edits enable the save buttons only if
' the security policy allows writing, and Speichern then inserts, updates or deletes one record
' per changed supplier before accepting the changes. The filter box narrows the grid through a
' DataView over m_dt and shows placeholder text while it is empty and unfocused. The load handler
' builds the grid columns before it loads the data.
Imports TORTERIO.XMLStructure
Imports TORTERIO.RKVView.CommonUIControls


Public Class FEmissionVersorger
    Private m_datasource As TORTERIODataSource
    Private m_secPolicy As DRARALIOSecurityPolicy 'sec

    Private m_EntID As Integer
    Private m_EmissionID As Integer
    ''' <summary>
    ''' Holds the rows from the last LoadDG call; Speichern reads their RowState, and FillList
    ''' builds its views on this table.
    ''' </summary>
    Private m_dt As DataTable
    ''' <summary>
    ''' Written into the SQL as a quoted string, for example jahr='2020' style comparisons against
    ''' the jahr column.
    ''' </summary>
    Private m_jahr As Integer
    ''' <summary>
    ''' Set on each key press in the filter box and reset to Nothing by OnTimer once it has run the
    ''' search.
    ''' </summary>
    Private m_lastKeytime As Date? = Nothing
    Private m_timer As New Timer 'Timer für die Suche, damit nicht gelöst wird nach jedem Buchstabe.

    Public Sub New(ByVal ds As TORTERIODataSource, ByVal entid As Integer, ByVal jahr As Integer, ByVal EmissionID As Integer)
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        m_datasource = ds
        m_EntID = entid
        m_EmissionID = EmissionID

        m_jahr = jahr

        ' The grid is registered with the service provider here, before LoadDG and FillList fill
        ' it through that same provider.
        TORTERIO.RKVView.CommonUIControls.Tools.DataGridViewServiceProvider.Register(dgEnergietraeger)

        ' Both buttons start disabled and are enabled only by a cell edit under a write-allowed
        ' policy.
        cmdSave.Enabled = False
        cmdAbschliessen.Enabled = False
        m_secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicy("Energiemanagement") 'sec

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
    End Sub
    Private Sub FEmissionVersorger_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Dim strsql As String = "select name from t_em_emission_def where id =" & m_EmissionID
            Dim dr = m_datasource.GetFirstRow(strsql)
            ' Appends year and emission name to the heading text already set in the designer;
            ' GetFirstRow must return a row, or the Catch shows the error and the grid stays
            ' unloaded.
            lbueberschrift.Text = lbueberschrift.Text & " Jahr " & m_jahr & ", Emission " & dr.Item("name").ToString()
            loadDGStruktur()
            LoadDG()

            ' Setting the placeholder raises TextChanged, which skips filtering because the text
            ' equals the placeholder.
            txtFilter.Text = My.Resources.strFilterBox

        Catch ex As Exception
            MsgBox("Fehler beim Laden. " & ex.Message, vbInformation)
        End Try
    End Sub
    Private Sub loadDGStruktur()
        Try
            ucStammdaten.AddTextboxColumnToDG(dgEnergietraeger, "colVersorgerID", "Versorger-ID", "versorger_ID", 10, 100, DataGridViewAutoSizeColumnsMode.None, True, False, "", DataGridViewContentAlignment.MiddleLeft)
            ucStammdaten.AddTextboxColumnToDG(dgEnergietraeger, "colVersorger", "Versorger", "versorgername", 10, 200, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft)
            ucStammdaten.AddTextboxColumnToDG(dgEnergietraeger, "colFaktor", "Faktor", "faktor", 10, 100, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)

        Catch ex As Exception
            MsgBox("Fehler beim Laden der Struktur der Tabelle. " & ex.Message, vbInformation)
        End Try
    End Sub

    Private Sub LoadDG()
        Try
            ' The factor is converted to nvarchar, so m_dt holds it as a string column; FillList
            ' therefore matches it with Like, and Speichern must parse it back through SqlZahl.
            Dim strSql As String = "select t_em_versorger.versorger_id,t_em_versorger.name as versorgername,convert(nvarchar,faktor) as faktor from t_em_versorger " & vbNewLine
            ' The left join keeps every matching supplier even without a stored factor for this
            ' ent ID, year and emission; such rows get a null faktor.
            strSql &= " left join T_EM_EMISSION_VERSORGER on T_EM_EMISSION_VERSORGER.versorger_id = t_em_versorger.versorger_id and ent_id =" & m_EntID & "  and jahr='" & m_jahr & "' and T_EM_EMISSION_VERSORGER.em_id = " & m_EmissionID & vbNewLine
            ' Only suppliers that appear on at least one meter whose energietraeger equals m_EntID
            ' are listed.
            strSql &= " where t_em_versorger.versorger_id in (select distinct zae.versorger_id from t_em_zaehler zae where zae.energietraeger = " & m_EntID & ")" '<--mit beachtung Energieträger
            Dim dt As DataTable = m_datasource.RunQuery(strSql)
            ' Replacing m_dt discards any unsaved edits from the previous table.
            m_dt = dt

            TORTERIO.RKVView.CommonUIControls.Tools.DataGridViewServiceProvider.Fill(dgEnergietraeger, dt)

        Catch ex As Exception
            MsgBox("Fehler beim befüllen der Tabelle. " & ex.Message, vbInformation)
        End Try

    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        Speichern()
    End Sub

    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    ''' <summary>
    ''' If saving fails, the dialog stays open so the user can correct the value.
    ''' </summary>
    Private Sub cmdAbschliessen_Click(sender As Object, e As EventArgs) Handles cmdAbschliessen.Click
        Speichern()
        ' Speichern disables the save button only when saving succeeded.
        If cmdSave.Enabled Then Return
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub Speichern()
        Try

            ' Only rows in Modified state are written; rows in any other state are passed over.
            For Each dr As DataRow In m_dt.Rows
                Select Case dr.RowState

                    Case DataRowState.Modified

                        Dim check As String = "select ent_id from t_em_emission_versorger where ent_id=" & m_EntID & " and jahr='" & m_jahr & "' and versorger_id=" & dr("versorger_id") & " and em_id=" & m_EmissionID
                        Dim dtcheck As DataTable = m_datasource.RunQuery(check)
                        ' No stored record yet: insert only when a non-empty factor was entered,
                        ' so clearing a factor that was never saved writes nothing.
                        If dtcheck.Rows.Count = 0 Then 'Insert
                            If Not IsDBNull(dr("faktor")) AndAlso dr("faktor").ToString <> "" Then
                                ' A comma decimal becomes a dot before validation, for example
                                ' "0,25" becomes 0.25 in the SQL.
                                Dim newCommand As String = "insert into T_EM_EMISSION_VERSORGER(ent_id,versorger_id,jahr,faktor,em_id) values(" & m_EntID & "," & dr("versorger_id") & ",'" & m_jahr & "'," & SqlZahl(dr("faktor").ToString.Replace(",", ".")) & "," & m_EmissionID & ")"
                                m_datasource.ExcecuteNonQuery(newCommand)
                            End If
                        Else 'Update
                            Dim strfaktor As String = "''"
                            ' A stored record with a null factor is deleted rather than updated to
                            ' null.
                            If Not IsDBNull(dr("faktor")) Then
                                strfaktor = SqlZahl(dr("faktor").ToString.Replace(",", "."))
                                Dim UpdateIG As String = "update t_em_emission_versorger set faktor=" & strfaktor & " where ent_id=" & m_EntID & " and versorger_id=" & dr("versorger_id") & " and jahr='" & m_jahr & "' and em_id = " & m_EmissionID
                                m_datasource.ExcecuteNonQuery(UpdateIG)
                            Else
                                Dim UpdateIG As String = "delete from t_em_emission_versorger where ent_id=" & m_EntID & " and versorger_id=" & dr("versorger_id") & " and jahr='" & m_jahr & "' and em_id = " & m_EmissionID
                                m_datasource.ExcecuteNonQuery(UpdateIG)
                            End If
                        End If

                End Select
            Next

            cmdSave.Enabled = False
            cmdAbschliessen.Enabled = False
            ' Reached only when every statement succeeded; if one throws, earlier rows stay
            ' written, m_dt keeps its changes and the buttons stay enabled, so a retry sends them
            ' again.
            m_dt.AcceptChanges()
        Catch ex As Exception
            MsgBox("Fehler beim speichern. " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Prüft, ob der Wert eine gültige Zahl ist, bevor er in eine SQL-Anweisung eingefügt wird.
    ''' </summary>
    Private Shared Function SqlZahl(ByVal wert As String) As String
        ' Parses with the invariant culture and no thousands separators, so "1.5" passes but
        ' "1.234.5" (from "1.234,5") throws a FormatException; the text is returned unchanged, not
        ' the parsed number.
        Dim zahl As Double
        If Not Double.TryParse(wert, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, zahl) Then
            Throw New FormatException("Ungültiger Faktor: " & wert)
        End If
        Return wert
    End Function

    ''' <summary>
    ''' Escapes a search text for a DataView RowFilter Like pattern: wildcard and bracket characters
    ''' are wrapped in brackets and apostrophes doubled, for example "50%" becomes "50[%]" and "d'x"
    ''' becomes "d''x".
    ''' </summary>
    Private Shared Function LikeText(ByVal wert As String) As String
        Dim sb As New System.Text.StringBuilder
        For Each c As Char In wert
            Select Case c
                Case "*"c, "%"c, "["c, "]"c
                    sb.Append("[").Append(c).Append("]")
                Case "'"c
                    sb.Append("''")
                Case Else
                    sb.Append(c)
            End Select
        Next
        Return sb.ToString
    End Function

#Region "Filter und Suche"
    Private Sub dgEnergietraeger_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgEnergietraeger.CellValueChanged

        If m_secPolicy.AllowWrite Then 'sec
            cmdSave.Enabled = True
            cmdAbschliessen.Enabled = True
        End If

    End Sub

    Private Sub txtFilter_KeyDown(sender As Object, e As KeyEventArgs) Handles txtFilter.KeyDown
        txtFilter.ForeColor = Color.Black
        m_lastKeytime = Now
    End Sub
    Private Sub OnTimer(ByVal sender As System.Object, ByVal e As EventArgs)
        If (Not m_lastKeytime Is Nothing) Then
            ' Only fires the search when the last key press was at least 100 ms ago, so typing
            ' quickly does not trigger a filter per letter.
            If ((Now - m_lastKeytime.Value).Milliseconds >= 100) Then
                m_lastKeytime = Nothing
                If ucStammdaten.TextboxEintrag(txtFilter.Text, "Suchfeld") Then FillList(txtFilter.Text)
            End If
        End If
    End Sub
    Private Sub picFilter_Click(sender As Object, e As EventArgs) Handles picFilter.Click
        ' Reloads from the database instead of filtering, which drops unsaved grid edits.
        If ucStammdaten.TextboxEintrag(txtFilter.Text, "Suchfeld") Then LoadDG() 'true if Text is changed
    End Sub
    Private Sub txtFilter_TextChanged(sender As Object, e As EventArgs) Handles txtFilter.TextChanged
        If txtFilter.Text <> My.Resources.strFilterBox Then
            txtFilter.ForeColor = Color.Black
            FillList(txtFilter.Text)
        End If
    End Sub
    Private Sub txtFilter_Enter(sender As Object, e As EventArgs) Handles txtFilter.Enter
        If txtFilter.Text = My.Resources.strFilterBox Then
            txtFilter.ForeColor = Color.Gray
            ' The text is cleared so the user types into an empty box; gray stays until KeyDown
            ' turns it black.
            txtFilter.SelectionStart = 1
            txtFilter.SelectionLength = 0
            txtFilter.Text = ""
        Else
            txtFilter.ForeColor = IIf(txtFilter.Text.Length > 0, Color.Black, Color.Gray)
        End If
    End Sub

    Private Sub txtFilter_Leave(sender As Object, e As EventArgs) Handles txtFilter.Leave
        txtFilter.ForeColor = Color.Gray
        txtFilter.BackColor = Color.White
        ' An empty box gets the placeholder back, which TextChanged ignores.
        If txtFilter.Text.Length = 0 Then
            txtFilter.Text = My.Resources.strFilterBox
        End If
    End Sub
    ''' <summary>
    ''' Methode filtert alle Daten, welche den Parameter "Filter" enthalten.
    ''' </summary>
    ''' <param name="Filter"></param>
    ''' <remarks></remarks>
    Private Sub FillList(Optional ByVal Filter As String = "")
        Dim strfilter As String
        Try
            ' An empty filter or the literal placeholder text falls through to the else branch,
            ' which shows all current rows.
            If Filter <> String.Empty AndAlso Filter <> "Suchtext hier eingeben..." Then
                strfilter = ""

                If Not m_dt Is Nothing Then
                    For Each column As DataColumn In m_dt.Columns
                        If (column.DataType.FullName = GetType(String).FullName) Then
                            ' String columns match by substring; with the query's columns a filter
                            ' "abc" yields "versorgername Like '*abc*' OR faktor Like '*abc*' OR
                            ' ".
                            strfilter &= column.ColumnName & " Like '*" & LikeText(Filter) & "*' OR "
                        ElseIf (column.DataType.FullName = GetType(Date).FullName) Then
                        ElseIf (IsNumeric(Filter)) Then
                            ' Other columns are compared exactly only when the filter is numeric,
                            ' for example "1,5" adds "versorger_id =1.5 OR ".
                            strfilter &= column.ColumnName & " =" & Filter.Replace(",", ".") & " OR "
                        End If
                    Next
                    If strfilter <> String.Empty Then
                        ' Cuts the trailing "OR " left by the loop, leaving one harmless space at
                        ' the end.
                        strfilter = strfilter.Substring(0, strfilter.Length - 3)

                    End If
                    If strfilter <> String.Empty Then
                        If Not (m_dt Is Nothing) Then
                            strfilter = strfilter
                            Dim dv As DataView = New DataView(m_dt, strfilter, "", DataViewRowState.CurrentRows)
                            TORTERIO.RKVView.CommonUIControls.Tools.DataGridViewServiceProvider.Fill(dgEnergietraeger, dv)
                            ' Counts only the rows that match the filter, whereas the unfiltered
                            ' branch counts all rows of m_dt.
                            lbFilter.Text = "Anzahl: " & dv.Count
                        End If
                    Else
                        lbFilter.Text = "keine Daten gefunden!"
                    End If
                End If
            Else
                Dim dv As DataView = New DataView(m_dt, "", "", DataViewRowState.CurrentRows)
                TORTERIO.RKVView.CommonUIControls.Tools.DataGridViewServiceProvider.Fill(dgEnergietraeger, dv)
                lbFilter.Text = "Anzahl: " & m_dt.Rows.Count
            End If
        Catch ex As Exception
            MsgBox("Fehler beim befüllen. " & ex.Message)
        End Try

    End Sub
#End Region
    Private Sub dgEnergietraeger_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles dgEnergietraeger.CellFormatting
        If dgEnergietraeger.Columns(e.ColumnIndex).Name = "colFaktor" Then
            ' The factor is stored and edited with a dot decimal but shown with a comma, for
            ' example "0.25" is displayed as "0,25".
            e.Value = e.Value.ToString.Replace(".", ",")
        End If
    End Sub
End Class
