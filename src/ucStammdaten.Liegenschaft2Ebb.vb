' Writes changes to the t_em_ebb_rkv link table between Liegenschaft and EBB records, and formats
' and tracks the dgStamm grid of the master-data control. Each write method opens the shared
' m_datasource connection, runs one parameterised command, closes the connection and calls LoadDG.
' Its Finally block closes the connection again whenever one exists. The cell formatting handler
' first decides the delete image and then applies rules chosen by m_mode. The click handler
' records the clicked row's id and the first visible row index in fields of the class.
Imports TORTERIO.XMLStructure
Imports System.Data.Common
Imports System.Drawing.Printing
Imports System.Drawing
Partial Public Class ucStammdaten
    Inherits System.Windows.Forms.UserControl

    '---  für letzte Scroll-Position im Datagrid

    Private Sub UpdateLiegenschaft2Ebb(ByVal dr As DataRow)
        ' Updates the one link row matched by the id column of the given row, setting ebb_id,
        ' lieg_id and obj_id from that row. A failure is shown in a message box and then rethrown,
        ' so the caller sees it too.
        Dim cmd As DbCommand
        Dim cmdString As String

        Try
            If m_datasource.OpenConnection = True Then
                cmd = m_datasource.Connection.CreateCommand
                cmdString = "update t_em_ebb_rkv set ebb_id=@ebb_id, lieg_id =@lieg_id,obj_id =@obj_id where id =@id"
                cmd.CommandText = cmdString
                ' A null id is passed as DBNull and written as NULL. Other ids are passed as
                ' strings.
                AddParameter(cmd, "@ebb_id", If(IsDBNull(dr("ebb_id")), DBNull.Value, CObj(Convert.ToString(dr("ebb_id")))))
                AddParameter(cmd, "@lieg_id", If(IsDBNull(dr("lieg_id")), DBNull.Value, CObj(Convert.ToString(dr("lieg_id")))))
                AddParameter(cmd, "@obj_id", If(IsDBNull(dr("obj_id")), DBNull.Value, CObj(Convert.ToString(dr("obj_id")))))
                AddParameter(cmd, "@id", dr("id"))
                cmd.ExecuteNonQuery()
                cmd.Dispose()
                m_datasource.CloseConnection()
                LoadDG()
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Speichern der Daten('Liegenschaft zu EBB')! " & ex.Message, MsgBoxStyle.Critical)
            Throw
        Finally
            ' This runs on success and on failure alike; on success the connection was already
            ' closed above, so CloseConnection is called a second time.
            If Not (m_datasource.Connection Is Nothing) Then m_datasource.CloseConnection()

        End Try
    End Sub

    Private Sub DeleteLiegenschaft2Ebb(ByVal id As Int32)

        ' Deletes the link row with the given id. Unlike the update and insert methods, an error
        ' is only shown in a message box and is not rethrown, so the caller carries on.
        Dim cmd As DbCommand
        Dim cmdString As String


        Try
            cmdString = "delete from t_em_ebb_rkv where id=@id"

            If m_datasource.OpenConnection = True Then
                cmd = m_datasource.Connection.CreateCommand
                cmd.CommandText = cmdString
                AddParameter(cmd, "@id", id)
                cmd.ExecuteNonQuery()
                cmd.Dispose()
                m_datasource.CloseConnection()
                LoadDG()
            End If
        Catch ex As Exception
            MsgBox("Fehler beim löschen der Zuweisung(Liegenschaft zu EBB)" & ex.Message, MsgBoxStyle.Critical Or MsgBoxStyle.OkCancel)
        Finally
            If Not (m_datasource.Connection Is Nothing) Then m_datasource.CloseConnection()

        End Try

    End Sub

    Private Sub UpdateLiegenschaft2EbbUeberpruefung(ByVal dr As DataRow)
        ' Despite its name, this inserts a new link row rather than updating one. ebb_id is taken
        ' from the row as it is, lieg_id comes from the row's liegid_neu column as a string, and
        ' obj_id is the fixed string set below. No id is supplied in the insert.
        Dim cmd As DbCommand
        Dim cmdString As String
        Dim ueberpr As String

        Try
            If m_datasource.OpenConnection = True Then
                ' The same obj_id value is written for every row inserted here.
                ueberpr = "999"
                cmd = m_datasource.Connection.CreateCommand
                cmdString = "insert into t_em_ebb_rkv (ebb_id,lieg_id,obj_id) values(@ebb_id,@lieg_id,@obj_id)"
                cmd.CommandText = cmdString
                AddParameter(cmd, "@ebb_id", dr("ebb_id"))
                AddParameter(cmd, "@lieg_id", Convert.ToString(dr("liegid_neu")))
                AddParameter(cmd, "@obj_id", ueberpr)
                cmd.ExecuteNonQuery()
                cmd.Dispose()
                m_datasource.CloseConnection()
                LoadDG()
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Speichern der Daten('Liegenschaft zu EBB')! " & ex.Message, MsgBoxStyle.Critical)
            Throw
        Finally
            If Not (m_datasource.Connection Is Nothing) Then m_datasource.CloseConnection()

        End Try
    End Sub

    Private Sub dgStamm_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgStamm.CellFormatting

        ' Any exception is swallowed, such as a column missing from the current grid layout or a
        ' value that cannot be compared with 0, and the cell keeps its unformatted value.
        Try
            Select Case (dgStamm.Columns(e.ColumnIndex).Name)

                ' Shows a blank image in place of the delete image while a row still has
                ' dependents. When ebbtypen is being loaded, colCnt and colCntTyp must both be 0
                ' to keep the image; otherwise only colCnt must be 0. For example, colCnt 0 with
                ' colCntTyp 2 gives a blank in ebbtypen.
                Case "colDelete"
                    If m_StammdatenLaden = StammdatenLaden.ebbtypen Then
                        If Not (dgStamm.Item("colCnt", e.RowIndex).Value = 0 And dgStamm.Item("colCntTyp", e.RowIndex).Value = 0) Then e.Value = My.Resources.blank
                    Else
                        If dgStamm.Item("colCnt", e.RowIndex).Value <> 0 Then e.Value = My.Resources.blank
                    End If
            End Select


            If m_mode = ModeEnum.Energietraeger Then

                Select Case (dgStamm.Columns(e.ColumnIndex).Name)

                    Case "colImgGr"

                        ' A null group leaves the cell value unchanged, and so does any group
                        ' other than 1, 2, 3, 10, 20 or 30.
                        If IsDBNull(dgStamm.Item("colGruppe", e.RowIndex).Value) Then

                        Else
                            Dim lValue As Integer = CInt(dgStamm.Item("colGruppe", e.RowIndex).Value)

                            If lValue = 1 Then
                                e.Value = My.Resources._16_1
                            ElseIf lValue = 2 Then
                                e.Value = My.Resources._16_2
                            ElseIf lValue = 3 Then
                                e.Value = My.Resources._16_3
                            ElseIf lValue = 10 Then
                                e.Value = My.Resources._16_10
                            ElseIf lValue = 20 Then
                                e.Value = My.Resources._16_20
                            ElseIf lValue = 30 Then
                                e.Value = My.Resources._16_30
                            End If
                        End If
                End Select

            ElseIf m_mode = ModeEnum.TarifArikel Or m_mode = ModeEnum.TarifeModelle Then

                Select Case (dgStamm.Columns(e.ColumnIndex).Name)
                    ' In these modes the delete cell is set either way, replacing the choice made
                    ' above: it gets the delete image only when colcnt and colCnt2 are both 0.
                    Case "colDelete"
                        If dgStamm.Item("colcnt", e.RowIndex).Value = 0 AndAlso dgStamm.Item("colCnt2", e.RowIndex).Value = 0 Then
                            e.Value = My.Resources.i_del
                        Else
                            e.Value = My.Resources.blank
                        End If
                    Case "lnkSpalte"
                        ' Appends the label to the cell's value, so a value of 3 is shown as "3
                        ' Artikel zugewiesen".
                        e.Value = e.Value & " Artikel zugewiesen"
                End Select

            ElseIf m_mode = ModeEnum.ArtikelPreise Then

                Select Case (dgStamm.Columns(e.ColumnIndex).Name)
                    Case "colZeitVon", "colZeitBis"
                        If IsDBNull(dgStamm.Item(dgStamm.Columns(e.ColumnIndex).Name, e.RowIndex).Value) = False Then
                            Dim val As String
                            val = dgStamm.Item(dgStamm.Columns(e.ColumnIndex).Name, e.RowIndex).Value
                            ' Values of seven or more trimmed characters are passed to
                            ' DatumChanged, and shorter ones show as empty. The first length test
                            ' is already implied by the second.
                            If val.ToString.Trim.Length > 0 AndAlso val.ToString.Trim.Length > 6 Then
                                e.Value = DatumChanged(val)
                            Else
                                e.Value = ""
                            End If
                        End If
                End Select

                'EtModel markieren wenn keine Eigenschaften
                If dgStamm.Item(dgStamm.Columns("colZaehlerID").Name, e.RowIndex).Value = 0 AndAlso
                    dgStamm.Item(dgStamm.Columns("colVersorgerID").Name, e.RowIndex).Value = 0 AndAlso
                    dgStamm.Item(dgStamm.Columns("colTarifID").Name, e.RowIndex).Value = 0 Then
                    ' This row colouring runs for every cell formatted in the row, not for one
                    ' column only. A row whose colZaehlerID, colVersorgerID and colTarifID are all
                    ' 0 turns light grey.
                    dgStamm.Rows(e.RowIndex).DefaultCellStyle.BackColor = Color.LightGray
                Else
                    ' Other rows alternate by looking at the row above: after a White row this one
                    ' becomes Cornsilk, and after a Cornsilk or grey row it becomes White. The
                    ' first row gets no colour here. The result depends on the row above having
                    ' been formatted first.
                    If e.RowIndex > 0 Then
                        If dgStamm.Rows(e.RowIndex - 1).DefaultCellStyle.BackColor = Color.White Then dgStamm.Rows(e.RowIndex).DefaultCellStyle.BackColor = Color.Cornsilk Else dgStamm.Rows(e.RowIndex).DefaultCellStyle.BackColor = Color.White
                    End If
                End If

            ElseIf m_mode = ModeEnum.EnergietraegerEinheitenZuweisung Then
                Select Case (dgStamm.Columns(e.ColumnIndex).Name)
                    ' Heating values are shown with two decimals and the factor with six, so 0.5
                    ' becomes 0.500000; separators follow the current culture.
                    Case "colHeizwert", "colHZWLand", "colHzwOest", "colhzwsons"
                        If IsDBNull(e.Value) = False Then
                            e.Value = FormatNumber(e.Value, 2)
                        End If
                    Case "colFaktor"

                        If IsDBNull(e.Value) = False Then
                            e.Value = FormatNumber(e.Value, 6)
                        End If

                End Select

            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub dgStamm_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgStamm.CellClick
        Try
            ' Header clicks have a row or column index of -1 and are ignored.
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
                Dim selectedRow As DataGridViewRow
                selectedRow = dgStamm.Rows(e.RowIndex)

                ' If colID cannot be converted to Integer, the exception is swallowed and both
                ' fields keep their earlier values, because the id is assigned first.
                m_LastSelected_ID = CType(selectedRow.Cells("colID").Value, Integer)
                m_FirstVisibleRowIndex = CType(Me.dgStamm.FirstDisplayedScrollingRowIndex, Integer)
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
