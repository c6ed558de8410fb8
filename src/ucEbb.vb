''' <summary>
''' A user control that lists entry types in a grid, each with the number of records in t_em_ebb
''' that use it, and lets the user add, edit and delete types. loadDg queries the types into m_dt
''' and binds the grid. Edits and deletions in the grid only change row states in m_dt until
''' cmdSave_Click walks those states and writes each row through UpdateEbb or DeleteEBB. InsertEbb
''' writes a new type straight to the database and reloads. The security policy's AllowWrite flag
''' gates saving, adding and deleting.
''' </summary>
Public Class ucEbb
    Private m_ID As Integer
    Private m_datasource As TORTERIO.XMLStructure.TORTERIODataSource
    ''' <summary>
    ''' Table bound to dgEbb; the RowState of its rows is what cmdSave_Click uses to decide what to
    ''' write.
    ''' </summary>
    Private m_dt As DataTable
    ''' <summary>
    ''' Fetched once in the constructor; AllowWrite enables Save and Add, and is checked again
    ''' before a delete or before re-enabling Save.
    ''' </summary>
    Private m_secPolicy As DRARALIOSecurityPolicy

    Public Sub New(ds As TORTERIO.XMLStructure.TORTERIODataSource, ID As Integer)
        InitializeComponent()
        m_secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicy("Energiemanagement")
        m_datasource = ds
        m_ID = ID
    End Sub

    Private Sub ucEbb_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            dgEbb.AutoGenerateColumns = False
            loadDg()
            Berechtigung()
            ' Berechtigung may have just enabled Save, so it is switched off again here and only
            ' comes back on when a cell value changes.
            cmdSave.Enabled = False
        Catch ex As Exception
            MsgBox("Fehler beim laden." + ex.Message)
        End Try
    End Sub
    Private Sub Berechtigung()
        Try
            cmdSave.Enabled = m_secPolicy.AllowWrite
            cmdAdd.Enabled = m_secPolicy.AllowWrite
        Catch ex As Exception
            MsgBox("Fehler bei Berechtigung. " + ex.Message)
        End Try
    End Sub

    Private Sub loadDg()

        Try
            Dim l_sql As String
            ' The left join gives one row per matching record, so distinct folds them together and
            ' the subquery supplies the count: a type used 3 times yields one row with cnt 3, and
            ' an unused type yields one row with cnt 0.
            l_sql = "select distinct typgruppe,t_em_ebbtyp.typ_id,typbezeichnung,typkommentar, (select count(ebb_id) from t_em_ebb where t_em_ebbtyp.typ_id= t_em_ebb.typ_id ) as cnt "
            l_sql += " from t_em_ebbtyp left join t_em_ebb on  t_em_ebbtyp.typ_id= t_em_ebb.typ_id "
            m_dt = m_datasource.RunQuery(l_sql)
            dgEbb.DataSource = m_dt
            For Each dgr As DataGridViewRow In dgEbb.Rows
                ' Types still in use get a blank image in place of the delete icon, matching the
                ' cnt check in dgEbb_CellContentClick.
                If dgr.Cells(colCnt.Name).Value <> 0 Then
                    dgr.Cells(colDelete.Name).Value = My.Resources.blank
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub
    Private Sub LoadCombo()
        Try
            Dim l_sql As String
            l_sql = "select * from t_em_ebbtyp"
            Dim dt As DataTable = m_datasource.RunQuery(l_sql)
            ' A placeholder row is inserted at index 0 so the combo opens on "Bitte wählen";
            ' InsertEbb compares SelectedValue against this same text.
            Dim dr As DataRow = dt.NewRow
            dr("typ_id") = "Bitte wählen"
            dr("typbezeichnung") = "Bitte wählen"
            dt.Rows.InsertAt(dr, 0)
            cbEbbtyp.DisplayMember = "typbezeichnung"
            cbEbbtyp.ValueMember = "typ_id"
            cbEbbtyp.DataSource = dt

        Catch ex As Exception
            MsgBox("Fehler beim befüllen der Combobox" + ex.Message)
        End Try
    End Sub
    Private Sub dgEbb_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgEbb.CellContentClick
        Try

            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
                Dim row As DataGridViewRow = dgEbb.Rows(e.RowIndex)
                Dim ID As Integer = row.Cells(colID.Name).Value
                ' Types with bookings show a blank instead of the delete icon and are not deleted.
                If dgEbb.Columns(e.ColumnIndex).Name = colDelete.Name AndAlso row.Cells(colCnt.Name).Value = 0 Then
                    If m_secPolicy.AllowWrite Then
                        If MsgBox("Wollen Sie den Eintrag wirklich löschen?", vbQuestion + vbYesNo) = vbYes Then
                            ' Removing a row from the bound grid marks its DataRow as Deleted in
                            ' m_dt; the database is only touched when Save is clicked.
                            dgEbb.Rows.Remove(row)
                        End If
                    End If

                End If
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Laden des Fenster", MsgBoxStyle.Exclamation)
        End Try

    End Sub

    Private Sub dgEbb_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgEbb.CellValueChanged
        If m_secPolicy.AllowWrite Then
            cmdSave.Enabled = True
        End If
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        Try
            ' Only when every change is written are the changes accepted and Save disabled.
            Dim gespeichert As Boolean = True
            For Each dr As DataRow In m_dt.Rows
                Select Case dr.RowState
                    Case DataRowState.Deleted
                        ' A deleted row only exposes its original values, so typ_id has to be read
                        ' with DataRowVersion.Original. VB's And does not short-circuit, so later
                        ' rows are still written after an earlier failure.
                        gespeichert = DeleteEBB(dr.Item("typ_id", DataRowVersion.Original)) And gespeichert
                    Case DataRowState.Modified
                        ' Only an empty typgruppe stops a modified row; that row is left pending
                        ' and gespeichert stays False.
                        If dr("typgruppe").ToString = String.Empty Then
                            MsgBox("Gruppe und Bezeichnung müssen ausgefüllt werden!", MsgBoxStyle.Exclamation)
                            gespeichert = False
                        Else
                            gespeichert = UpdateEbb(dr) And gespeichert
                        End If

                    ' Added and unchanged rows are skipped; new types reach the database only
                    ' through cmdAdd.
                    Case Else

                End Select
            Next
            If gespeichert Then
                ' Clearing the row states means the same edits and deletions are not sent again on
                ' the next save.
                m_dt.AcceptChanges()
                cmdSave.Enabled = False
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Speichern", MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub cmdAdd_Click(sender As Object, e As EventArgs) Handles cmdAdd.Click
        InsertEbb()
    End Sub

    Private Sub InsertEbb()
        Dim l_cmd As System.Data.Common.DbCommand
        Dim l_sql As String
        Try
            If tbGrupAdd.Text.ToString.Length > 0 Then
                ' Nothing is inserted while the placeholder is selected, though only the group
                ' text is written.
                If cbEbbtyp.SelectedValue <> "Bitte wählen" Then
                    If Not m_datasource.OpenConnection = True Then
                        Exit Sub
                    End If
                    l_cmd = m_datasource.Connection.CreateCommand

                    ' Doubling single quotes keeps the text inside the SQL literal, e.g. a'b
                    ' becomes 'a''b'.
                    l_sql = "insert into t_em_ebbtyp(typgruppe) values ('" & tbGrupAdd.Text.Replace("'", "''") & "')"
                    l_cmd.CommandText = l_sql
                    l_cmd.ExecuteNonQuery()
                    l_cmd.Dispose()
                    m_datasource.CloseConnection()
                    loadDg()
                End If
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Hinzufügen des Datensatzes!", MsgBoxStyle.Critical)
        Finally
            ' The Finally block runs on both paths, so the connection is closed even when
            ' ExecuteNonQuery throws.
            If Not m_datasource.Connection Is Nothing Then
                m_datasource.CloseConnection()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Writes the name, group and comment of one row keyed by its typ_id; returns True only after
    ''' the command runs, otherwise it shows a message and returns False.
    ''' </summary>
    Private Function UpdateEbb(dr As DataRow) As Boolean
        Dim l_cmd As System.Data.Common.DbCommand
        Dim l_sql As String
        Try
            If Not m_datasource.OpenConnection = True Then
                Return False
            End If
            l_cmd = m_datasource.Connection.CreateCommand
            l_sql = "update t_em_ebbtyp set typbezeichnung='" & dr("typbezeichnung").ToString.Replace("'", "''") & "', typgruppe='" & dr("typgruppe").ToString.Replace("'", "''") & "',typkommentar='" & dr("typkommentar").ToString.Replace("'", "''") & "' where typ_id =" & dr("typ_id")
            l_cmd.CommandText = l_sql
            l_cmd.ExecuteNonQuery()
            l_cmd.Dispose()
            m_datasource.CloseConnection()
            loadDg()
            Return True
        Catch ex As Exception
            MsgBox("Fehler beim Speichern der Daten!", MsgBoxStyle.Critical)
        Finally
            If Not m_datasource.Connection Is Nothing Then
                m_datasource.CloseConnection()

            End If
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Deletes one type by id, with the same True/False result and connection handling as
    ''' UpdateEbb.
    ''' </summary>
    Private Function DeleteEBB(ID As Integer) As Boolean
        Dim l_cmd As System.Data.Common.DbCommand
        Try
            If Not m_datasource.OpenConnection = True Then
                Return False
            End If
            l_cmd = m_datasource.Connection.CreateCommand
            l_cmd.CommandText = "delete from t_em_ebbtyp where typ_id=" & ID
            l_cmd.ExecuteNonQuery()
            l_cmd.Dispose()
            m_datasource.CloseConnection()
            loadDg()
            Return True
        Catch ex As Exception
            MsgBox("Fehler beim Löschen des Datensatzes!", MsgBoxStyle.Critical)
        Finally
            If Not m_datasource.Connection Is Nothing Then
                m_datasource.CloseConnection()
            End If
        End Try
        Return False
    End Function

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Try
            ' Reset drops m_dt's rows and columns, so any unsaved edits are thrown away and loadDg
            ' rebuilds the table from the database.
            m_dt.Reset()
            loadDg()
            cmdSave.Enabled = False
        Catch ex As Exception

        End Try
    End Sub
End Class
