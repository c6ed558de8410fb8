' Edits the lookup entries of one type from table t_em_lookup in a grid. load_lookup fills a
' DataTable that is both bound to dgLookup and kept in m_LookupDatatable. Grid edits and deletions
' change that table's row states, and its change events enable cmdSave. cmdSave_Click then writes
' modified and deleted rows back to the database. New entries skip the grid: cmdAddLookup_Click
' inserts them directly and reloads.
Imports TORTERIO.XMLStructure

Public Class LookupBearbeiten
    Dim m_datasource As TORTERIO.XMLStructure.TORTERIODataSource
    Dim m_SecPolicy As DRARALIOSecurityPolicy
    Dim m_EmType As String
    ''' <summary>
    ''' The table currently bound to dgLookup; load_lookup replaces it on each load, and
    ''' cmdSave_Click reads its row states.
    ''' </summary>
    Dim m_LookupDatatable As DataTable

    Public Sub New(ByVal Datasource As TORTERIO.XMLStructure.TORTERIODataSource, ByVal EMType As String)
        InitializeComponent()
        m_datasource = Datasource
        m_EmType = EMType
        ' Only the grid columns defined in the designer are shown; none are generated from the
        ' table's fields.
        dgLookup.AutoGenerateColumns = False
    End Sub

    Private Sub LookupBearbeiten_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        load_lookup()
    End Sub

    Private Sub Enabledbutton(ByVal sender As System.Object, ByVal e As System.EventArgs)
        cmdSave.Enabled = True
    End Sub

    ''' <summary>
    ''' Doubles single quotes so a value can sit inside a quoted SQL literal, e.g. it's becomes
    ''' it''s.
    ''' </summary>
    Private Function SqlText(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function

    Sub load_lookup()
        Try
            ' short is selected a second time as short_alt, so each row keeps the key it was
            ' loaded with even after the user edits short; cmdSave_Click matches rows by that
            ' copy.
            Dim tmpTable As Data.DataTable = m_datasource.RunQuery("select type,short,long,short as short_alt from t_em_lookup where type='" & SqlText(m_EmType) & "'")
            m_LookupDatatable = tmpTable
            dgLookup.DataSource = tmpTable
            ' The handlers are attached to each newly loaded table, so changes to the current
            ' table always reach DataChanged.
            AddHandler tmpTable.RowChanged, AddressOf Me.DataChanged
            AddHandler tmpTable.RowDeleted, AddressOf Me.DataChanged

        Catch ex As Exception
            MsgBox("Beim Laden der Liste ist ein Fehler aufgetreten", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub DataChanged(sender As Object, e As DataRowChangeEventArgs)
        cmdSave.Enabled = True
        ' Closing after any change then returns OK to the caller, signalling that the list may
        ' differ.
        cmdExit.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub dgLookup_CellContentClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLookup.CellContentClick
        Try
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
                Dim ctrlrow As DataGridViewRow = dgLookup.Rows(e.RowIndex)
                If dgLookup.Columns(e.ColumnIndex).Name = colDelLookup.Name Then
                    Dim result As MsgBoxResult = MsgBox("Wollen Sie den Lookupwert wirklich löschen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo)
                    If result = MsgBoxResult.Yes Then
                        Try
                            ' Removing a bound row also deletes its DataRow, so a loaded row
                            ' reaches cmdSave_Click in the Deleted state.
                            dgLookup.Rows.Remove(ctrlrow)
                        Catch ex As Exception
                            MsgBox("Fehler beim Löschen des Lookupwertes", MsgBoxStyle.Critical)
                        End Try
                    End If
                End If
            End If
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(LookupBearbeiten), "Fehler " & ex.Message, ex)
        End Try
    End Sub

    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        ' An enabled save button is the marker for unsaved changes, so only then is the discard
        ' prompt shown.
        If cmdSave.Enabled Then
            Dim result As MsgBoxResult = MsgBox("Wollen Sie die Änderungen wirklich verwerfen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "")
            If result = MsgBoxResult.Yes Then
                ' ParentForm is the form hosting this control, so the whole dialog closes.
                Me.ParentForm.Close()
            Else
                Exit Sub
            End If
        Else
            Me.ParentForm.Close()
        End If
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        Try
            Dim updatequery As String = "update t_em_lookup set short='@short', long='@long' where short='@s_alt' and type='" & SqlText(m_EmType) & "'"
            Dim reloadAfterSave As Boolean = False
            m_datasource.Connection.CreateCommand()
            ' Only Modified and Deleted rows produce SQL; rows in any other state are passed over.
            For Each CurrentRow As DataRow In m_LookupDatatable.Rows
                Select Case CurrentRow.RowState
                    Case DataRowState.Modified
                        Dim query As String = updatequery
                        ' The placeholders are plain text substitutions in the query string, not
                        ' command parameters.
                        query = query.Replace("@short", SqlText(CurrentRow("short").ToString))
                        query = query.Replace("@long", SqlText(CurrentRow("long").ToString))
                        query = query.Replace("@s_alt", SqlText(CurrentRow("short_alt").ToString))
                        m_datasource.ExcecuteNonQuery(query)
                    Case DataRowState.Deleted
                        If m_EmType = "MEFAKTOR" Then
                            ' A deleted row's current values can no longer be read, so its
                            ' original short_alt is used.
                            Dim selquery As String = "select * from t_em_tarif_artikel where mefaktor ='" & SqlText(CurrentRow("short_alt", DataRowVersion.Original).ToString) & "'"
                            Dim tmptabl As DataTable = m_datasource.RunQuery(selquery)
                            ' For the MEFAKTOR type, a value still referenced by
                            ' t_em_tarif_artikel is kept in the database and only deleted when no
                            ' such row exists.
                            If tmptabl.Rows.Count = 0 Then
                                Dim deletequery As String = "delete from t_em_lookup where short='" & SqlText(CurrentRow("short_alt", DataRowVersion.Original).ToString) & "' and type='" & SqlText(m_EmType) & "'"
                                m_datasource.ExcecuteNonQuery(deletequery)
                            Else
                                MsgBox("Mengenfakor kann nicht gelöscht werden." & vbCrLf & "Es ist noch eine Zuweisung vorhanden", MsgBoxStyle.Information)
                                ' AcceptChanges below drops the blocked row from the table as
                                ' well, so a reload is needed to show it again.
                                reloadAfterSave = True
                            End If
                        Else
                            Dim deletequery As String = "delete from t_em_lookup where short='" & SqlText(CurrentRow("short_alt", DataRowVersion.Original).ToString) & "' and type='" & SqlText(m_EmType) & "'"
                            m_datasource.ExcecuteNonQuery(deletequery)
                        End If

                End Select
            Next
            ' Marks every row unchanged, so the same edits are not written again on the next save.
            m_LookupDatatable.AcceptChanges()
            If reloadAfterSave Then
                load_lookup()
            End If
            cmdSave.Enabled = False
        Catch ex As Exception
            MsgBox("Fehler beim Speichern der Änderungen!", MsgBoxStyle.Critical, "Fehler ...")
        End Try
    End Sub

    Private Sub cmdAddLookup_Click(sender As Object, e As EventArgs) Handles cmdAddLookup.Click
        Try
            If tbLookupLong.Text <> "" And tbLookupShort.Text <> "" Then
                Dim checkquery As String = "select count(short) as cnt from t_em_lookup where short='" & SqlText(tbLookupShort.Text) & "' and long='" & SqlText(tbLookupLong.Text) & "' and type='" & SqlText(m_EmType) & "'"
                Dim tmpval As DataTable = m_datasource.RunQuery(checkquery)
                ' The duplicate check needs short, long and type to match together: with
                ' KG/Kilogramm stored, KG/Kilo still counts as new and is inserted.
                If tmpval.Rows(0)("cnt") = 0 Then
                    Dim insquery As String = "insert into t_em_lookup(type,short,long) values('" & SqlText(m_EmType) & "','" & SqlText(tbLookupShort.Text) & "','" & SqlText(tbLookupLong.Text) & "')"
                    m_datasource.ExcecuteNonQuery(insquery)
                    MsgBox("Speicherung erfolgreich", MsgBoxStyle.Information)
                    load_lookup()
                    tbLookupLong.Text = ""
                    tbLookupShort.Text = ""
                    ' A successful insert returns OK on close, even when no grid edit took place.
                    cmdExit.DialogResult = System.Windows.Forms.DialogResult.OK
                Else
                    MsgBox("Eintrag schon vorhanden", MsgBoxStyle.Exclamation)
                End If
            End If
        Catch ex As Exception
            MsgBox("Beim Speichern ist ein Fehler aufgetreten", MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
