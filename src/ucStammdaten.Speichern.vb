' Saves, inserts and deletes master-data records shown in this control's grid, writing straight to
' database tables chosen by the current mode. The save button walks the modified rows of m_dt,
' checks the required fields for the active mode, and passes each row to an Update routine for
' that table. Each Update routine builds an SQL statement from the row's columns and runs it
' through m_datasource. Insert routines take their values from the entry controls tbAdd,
' tbZweiteTb, tbAbk and cbGruppe, and Delete routines take a record ID. After a successful write
' each routine calls LoadDG so the grid matches the database, and its Finally block closes the
' m_datasource connection.
Imports TORTERIO.XMLStructure
Imports ISH.XMLStructure.GeneralRechtebene
Imports ISH.XMLStructure.Klient
Imports ISH.XMLStructure.StammDaten
Imports ISH.FormPrinting.PDFGeneration
Imports System.Data.Common
Imports System.Windows.Forms
Imports WelleNix
Imports ISHObjectLibrary.Lib_ReportDesigner

Partial Public Class ucStammdaten
    Inherits System.Windows.Forms.UserControl

#Region "Variables"
#End Region


#Region "Events"

#Region "Funktionalitaeten"

    ''' <summary>
    ''' Only rows in the Modified state are written here, so added or deleted rows in m_dt are not
    ''' handled by this loop. A row whose required field is empty gets a message and is skipped, and
    ''' the loop moves on to the next row. The required fields depend on the mode. Vertraege,
    ''' TarifArikel, TarifeModelle, BearbeiterZaehler, Liegenschaft2Ebb and EBBID_LIEG_Pruefung have
    ''' no field check.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Try
            Dim hasChanges As Boolean = False
            For Each dr As DataRow In m_dt.Rows
                Select Case dr.RowState
                    Case DataRowState.Modified
                        If m_mode = ModeEnum.EBB Then
                            ' A DBNull cell converts to an empty string through ToString, so a
                            ' null cell fails this check the same way as a blank one.
                            If dr("typgruppe").ToString = String.Empty Then
                                MsgBox("Gruppe muss ausgefüllt werden!", MsgBoxStyle.Exclamation)
                            Else
                                UpdateEbb(dr)
                                hasChanges = True
                            End If
                        ElseIf m_mode = ModeEnum.Bezug Then
                            If dr("bezgrname").ToString = String.Empty Then
                                MsgBox("Bezeichnung muss ausgefüllt werden!", MsgBoxStyle.Exclamation)
                            Else
                                UpdateBezug(dr)
                                hasChanges = True
                            End If
                        ElseIf m_mode = ModeEnum.Energietraeger Then
                            If dr("name").ToString = String.Empty Then
                                MsgBox("Bezeichnung muss ausgefüllt werden!", MsgBoxStyle.Exclamation)
                            Else
                                UpdateEnergie(dr)
                                hasChanges = True
                            End If
                        ElseIf m_mode = ModeEnum.EnergietraegerGruppen Then
                            ' For energy groups all three columns must be non-empty. For example,
                            ' a row with name and beschr filled but kbez blank shows the message
                            ' and is not saved.
                            If dr("name").ToString = String.Empty OrElse dr("beschr").ToString = String.Empty OrElse dr("kbez").ToString = String.Empty Then
                                MsgBox("Felder müssen ausgefüllt werden.", MsgBoxStyle.Exclamation)
                            Else
                                UpdateEnergiegruppen(dr)
                                hasChanges = True
                            End If
                        ElseIf m_mode = ModeEnum.EnergietraegerEinheiten Then
                            If dr("name").ToString = String.Empty OrElse dr("beschr").ToString = String.Empty OrElse dr("einheit").ToString = String.Empty Then
                                MsgBox("Felder müssen ausgefüllt werden.", MsgBoxStyle.Exclamation)
                            Else
                                UpdateEnergieEinheiten(dr)
                                hasChanges = True
                            End If
                        ElseIf m_mode = ModeEnum.EnergietraegerEmission Then
                            If dr("name").ToString = String.Empty OrElse dr("beschr").ToString = String.Empty OrElse dr("einheit").ToString = String.Empty Then
                                MsgBox("Felder müssen ausgefüllt werden.", MsgBoxStyle.Exclamation)
                            Else
                                UpdateEnergieEmission(dr)
                                hasChanges = True
                            End If

                        ElseIf m_mode = ModeEnum.Heizgradtage Then
                            If dr("adrhg").ToString = String.Empty OrElse dr("jahr").ToString = String.Empty Then
                                MsgBox("Adresse und Jahr müssen ausgefüllt werden!", MsgBoxStyle.Exclamation)
                            Else
                                UpdateHeizgradtag(dr)
                                hasChanges = True
                            End If
                        ElseIf m_mode = ModeEnum.Versorger Then
                            If dr("versorgername").ToString = String.Empty Then
                                MsgBox("Die Spalte Name muss ausgefüllt sein.", MsgBoxStyle.Exclamation)
                            Else
                                UpdateVersorger(dr)
                                hasChanges = True
                            End If
                        ElseIf m_mode = ModeEnum.Vertraege Then
                            UpdateVertraege(dr)
                            hasChanges = True
                        ElseIf m_mode = ModeEnum.TarifArikel Then
                            UpdateTarifArtikel(dr)
                            hasChanges = True
                        ElseIf m_mode = ModeEnum.TarifeModelle Then
                            UpdateTarifModelle(dr)
                            hasChanges = True
                        ElseIf m_mode = ModeEnum.BearbeiterZaehler Then
                            UpdateBearbeiter(dr)
                            hasChanges = True
                        ElseIf m_mode = ModeEnum.Liegenschaft2Ebb Then
                            UpdateLiegenschaft2Ebb(dr)
                            hasChanges = True
                        ElseIf m_mode = ModeEnum.EBBID_LIEG_Pruefung Then
                            UpdateLiegenschaft2EbbUeberpruefung(dr)
                            hasChanges = True
                        End If
                End Select
            Next

            ' hasChanges becomes True once any row has been handed to an Update routine.
            ' AcceptChanges then marks every row of m_dt as unchanged, including rows skipped by
            ' the checks above. The two buttons are disabled and DataModified is raised.
            If hasChanges = True Then
                ' If an Update routine rethrows, control jumps to the empty Catch below instead.
                ' AcceptChanges is then not reached, the buttons stay enabled, and rows after the
                ' failing one in the loop are not written.
                m_dt.AcceptChanges()
                cmdSave.Enabled = False
                cmdClose.Enabled = False
                RaiseEvent DataModified(Me, EventArgs.Empty)
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Discards unsaved grid edits. Reset clears the table's rows and schema, and LoadDG rebuilds
    ''' the table from the database.
    ''' </summary>
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Try
            m_dt.Reset()
            LoadDG()
            cmdSave.Enabled = False
            cmdClose.Enabled = False
        Catch
        End Try
    End Sub

#End Region

#Region "EbbTyp"
    ''' <summary>
    ''' Adds a new EBB group whose name is used as both typbezeichnung and typgruppe. Before
    ''' inserting, it checks that no row with that group name exists. No Return statement is reached
    ''' on any path, so the function yields the default False.
    ''' </summary>
    Private Function InsertEbbTyp() As Boolean
        Try
            If m_datasource.OpenConnection() Then
                Dim sSQL As String

                sSQL = "select typgruppe from t_em_ebbtyp where typgruppe='" & SqlText(tbAdd.Text) & "'"
                Dim dt As DataTable = m_datasource.RunQuery(sSQL)

                ' An empty result means the group name is new. Otherwise the user is told that the
                ' group already exists and nothing is inserted.
                If dt.Rows.Count = 0 Then
                    Dim dbcom As DbCommand = m_datasource.Connection.CreateCommand
                    dbcom.CommandText = "insert into t_em_ebbtyp(typbezeichnung,typgruppe) " & _
                        "values ('" & SqlText(tbAdd.Text) & "','" & SqlText(tbAdd.Text) & "')"
                    dbcom.ExecuteNonQuery()
                    dbcom.Dispose()
                    ' The connection is closed before LoadDG reloads the grid. The Finally block
                    ' closes it again, which covers paths where an exception skipped this line.
                    m_datasource.CloseConnection()

                    LoadDG()

                Else
                    MsgBox("Gruppe bereits vorhanden!", MsgBoxStyle.Exclamation)
                End If
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Hinzufügen des Datensatzes('EBB-Typ')!", MsgBoxStyle.Critical)
        Finally
            If Not m_datasource.Connection Is Nothing Then m_datasource.CloseConnection()
        End Try
    End Function

    ''' <summary>
    ''' Inserts an EBB type with the group taken from cbGruppe.Text and the description from
    ''' tbAdd.Text. Unlike InsertEbbTyp, it does not check for duplicates. It returns True after the
    ''' insert, False on an exception, and the default False if OpenConnection fails.
    ''' </summary>
    Private Function InsertEbb() As Boolean
        Try
            If m_datasource.OpenConnection() Then
                Dim dbcom As DbCommand = m_datasource.Connection.CreateCommand
                dbcom.CommandText = "insert into t_em_ebbtyp(typgruppe,typbezeichnung) " & _
                    "values ('" & SqlText(cbGruppe.Text) & "','" & SqlText(tbAdd.Text) & "')"
                dbcom.ExecuteNonQuery()
                dbcom.Dispose()
                m_datasource.CloseConnection()

                LoadDG()

                Return True
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Hinzufügen des Datensatzes('EBB')!", MsgBoxStyle.Critical)
            Return False
        Finally
            If Not m_datasource.Connection Is Nothing Then m_datasource.CloseConnection()
        End Try
    End Function

    ''' <summary>
    ''' Writes the row's description, group and comment back to the record matching typ_id. Errors
    ''' are shown and then rethrown, which ends the save loop in cmdSave_Click.
    ''' </summary>
    Private Sub UpdateEbb(ByVal dr As DataRow)
        Try
            If m_datasource.OpenConnection() Then
                Dim dbcom As DbCommand = m_datasource.Connection.CreateCommand
                dbcom.CommandText = "update t_em_ebbtyp set typbezeichnung='" & SqlText(dr("typbezeichnung")) & "', " & _
                    "typgruppe='" & SqlText(dr("typgruppe")) & "'," & _
                    "typkommentar='" & SqlText(dr("typkommentar")) & "' where typ_id =" & dr("typ_id")
                dbcom.ExecuteNonQuery()
                dbcom.Dispose()
                m_datasource.CloseConnection()
                ' In the EBB type view, renaming a group is carried over to every record of the
                ' old group. For example, if typgruppe was changed from Heizung to Wärme, the
                ' earlier statement updated this row, and this step updates every other row still
                ' holding Heizung.
                If m_StammdatenLaden = StammdatenLaden.ebbtypen Then
                    ' The Original version exists for rows loaded from the database and then
                    ' edited. cmdSave_Click passes only Modified rows, and those always have one.
                    If dr.HasVersion(DataRowVersion.Original) Then
                        Dim lastGroupName As String = dr("typgruppe", DataRowVersion.Original)
                        ' This runs after CloseConnection. RunQuery is left to manage its own
                        ' connection.
                        Dim _dt As DataTable = m_datasource.RunQuery("update t_em_ebbtyp set typgruppe='" & SqlText(dr("typgruppe")) & "' where typgruppe='" & SqlText(lastGroupName) & "'")
                    End If
                End If
                LoadDG()
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Speichern der Daten('EBB')!", MsgBoxStyle.Critical)
            Throw
        Finally
            If Not m_datasource.Connection Is Nothing Then m_datasource.CloseConnection()
        End Try
    End Sub

    ''' <summary>
    ''' Deletes one EBB type by its typ_id. Errors are shown but not rethrown, so the caller
    ''' continues normally.
    ''' </summary>
    Private Sub DeleteEBB(ByVal ID As Integer)
        Try
            If m_datasource.OpenConnection() Then
                Dim dbcom As DbCommand = m_datasource.Connection.CreateCommand
                dbcom.CommandText = "delete from t_em_ebbtyp" & _
                    " where typ_id=" & ID
                dbcom.ExecuteNonQuery()
                dbcom.Dispose()
                m_datasource.CloseConnection()

                LoadDG()
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Löschen des Datensatzes('EBB')!", MsgBoxStyle.Critical)
        Finally
            If Not m_datasource.Connection Is Nothing Then m_datasource.CloseConnection()
        End Try
    End Sub

#End Region

#Region "Bezug"
    ''' <summary>
    ''' Inserts a Bezug record with the name from tbAdd and the bezgr value from tbZweiteTb. It
    ''' returns True on success and False on an exception.
    ''' </summary>
    Private Function InsertBezug() As Boolean
        Try
            If m_datasource.OpenConnection() Then
                Dim dbcom As DbCommand = m_datasource.Connection.CreateCommand
                dbcom.CommandText = "insert into t_em_bezgr(bezgrname,bezgr) " & _
                    "values ('" & SqlText(tbAdd.Text) & "','" & SqlText(tbZweiteTb.Text) & "')"
                dbcom.ExecuteNonQuery()
                dbcom.Dispose()
                m_datasource.CloseConnection()

                LoadDG()

                Return True
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Hinzufügen des Datensatzes('Bezug')!", MsgBoxStyle.Critical)
            Return False
        Finally
            If Not m_datasource.Connection Is Nothing Then m_datasource.CloseConnection()
        End Try
    End Function


    ''' <summary>
    ''' Updates bezgrname and bezgr of the record keyed by bezgr_id. Errors are shown and then
    ''' rethrown to stop the save loop.
    ''' </summary>
    Private Sub UpdateBezug(ByVal dr As DataRow)
        Try
            If m_datasource.OpenConnection() Then
                Dim dbcom As DbCommand = m_datasource.Connection.CreateCommand
                dbcom.CommandText = "update t_em_bezgr set bezgrname='" & SqlText(dr("bezgrname")) & "', " & _
                    "bezgr='" & SqlText(dr("bezgr")) & "' where bezgr_id =" & dr("bezgr_id")
                dbcom.ExecuteNonQuery()
                dbcom.Dispose()
                m_datasource.CloseConnection()

                LoadDG()
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Speichern der Daten('Bezug')!", MsgBoxStyle.Critical)
            Throw
        Finally
            If Not m_datasource.Connection Is Nothing Then m_datasource.CloseConnection()
        End Try
    End Sub

    ''' <summary>
    ''' Deletes one Bezug record by bezgr_id. Errors are shown and swallowed.
    ''' </summary>
    Private Sub DeleteBezug(ByVal ID As Integer)
        Try
            If m_datasource.OpenConnection() Then
                Dim dbcom As DbCommand = m_datasource.Connection.CreateCommand
                dbcom.CommandText = "delete from t_em_bezgr" & _
                    " where bezgr_id=" & ID
                dbcom.ExecuteNonQuery()
                dbcom.Dispose()
                m_datasource.CloseConnection()

                LoadDG()
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Löschen des Datensatzes('Bezug')!", MsgBoxStyle.Critical)
        Finally
            If Not m_datasource.Connection Is Nothing Then m_datasource.CloseConnection()
        End Try
    End Sub

#End Region

#Region "Energie"
    ''' <summary>
    ''' Inserts an energy carrier named from tbAdd and assigned to the group chosen in cbGruppe.
    ''' </summary>
    Private Function InsertEnergie() As Boolean
        Try
            If m_datasource.OpenConnection() Then
                Dim dbcom As DbCommand = m_datasource.Connection.CreateCommand
                dbcom.CommandText = "insert into t_em_energie(name,gruppe) " & _
                    "values ('" & SqlText(tbAdd.Text) & "'," & cbGruppe.SelectedValue & ")"
                dbcom.ExecuteNonQuery()
                dbcom.Dispose()
                m_datasource.CloseConnection()

                LoadDG()

                Return True
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Hinzufügen des Datensatzes('Energie')!", MsgBoxStyle.Critical)
            Return False
        Finally
            If Not m_datasource.Connection Is Nothing Then m_datasource.CloseConnection()
        End Try
    End Function

    ''' <summary>
    ''' The key comes from the grid column colid and is matched against ent_id. Only name, Kurzbez
    ''' and einheit are written, so the group of an existing energy carrier is not changed here.
    ''' </summary>
    Private Sub UpdateEnergie(ByVal dr As DataRow)
        Try
            If m_datasource.OpenConnection() Then
                Dim dbcom As DbCommand = m_datasource.Connection.CreateCommand
                dbcom.CommandText = "update t_em_energie set name='" & SqlText(dr("name")) & "', " & _
                    "Kurzbez='" & SqlText(dr("Kurzbez")) & "'," & _
                    "einheit='" & SqlText(dr("Einheit")) & "' where ent_id =" & dr("colid")
                dbcom.ExecuteNonQuery()
                dbcom.Dispose()
                m_datasource.CloseConnection()

                LoadDG()
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Speichern der Daten('Energie')!", MsgBoxStyle.Critical)
            Throw
        Finally
            If Not m_datasource.Connection Is Nothing Then m_datasource.CloseConnection()
        End Try
    End Sub

    ''' <summary>
    ''' Deletes one energy carrier by ent_id. Errors are shown and swallowed.
    ''' </summary>
    Private Sub DeleteEnergie(ByVal ID As Integer)
        Try
            If m_datasource.OpenConnection() Then
                Dim dbcom As DbCommand = m_datasource.Connection.CreateCommand
                dbcom.CommandText = "delete from t_em_energie" & _
                    " where ent_id=" & ID
                dbcom.ExecuteNonQuery()
                dbcom.Dispose()
                m_datasource.CloseConnection()

                LoadDG()
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Löschen des Datensatzes('Energie')!", MsgBoxStyle.Critical)
        Finally
            If Not m_datasource.Connection Is Nothing Then m_datasource.CloseConnection()
        End Try
    End Sub

#End Region
#Region "Energiegruppen"
    ''' <summary>
    ''' Uses the m_datasource helpers RunQuery and ExcecuteNonQuery instead of opening a command
    ''' itself. A name that already exists is rejected with an information message and returns
    ''' False. New names insert tbAdd as name, tbZweiteTb as beschr and tbAbk as kbez.
    ''' </summary>
    Private Function InsertEnergieGruppen() As Boolean
        Try
            Dim sSQL As String = "select id from t_em_energie_gruppe_def where name='" & SqlText(tbAdd.Text) & "' "

            If m_datasource.RunQuery(sSQL).Rows.Count = 0 Then
                Dim sql2 As String = "insert into t_em_energie_gruppe_def(name,beschr,kbez) " & _
                    "values('" & SqlText(tbAdd.Text) & "','" & SqlText(tbZweiteTb.Text) & "','" & SqlText(tbAbk.Text) & "')"
                m_datasource.ExcecuteNonQuery(sql2)
                LoadDG()
                Return True
            Else
                MsgBox("Name bereits vorhanden. ", MsgBoxStyle.Information)
                Return False
            End If

        Catch ex As Exception
            MsgBox("Fehler beim Hinzufügen des Datensatzes('Energie')!", MsgBoxStyle.Critical)
            Return False
        Finally
            If Not m_datasource.Connection Is Nothing Then m_datasource.CloseConnection()
        End Try
    End Function
    ''' <summary>
    ''' Before saving, checks the kbez abbreviation list. Only name and beschr are part of the
    ''' update statement, so kbez is checked but not written.
    ''' </summary>
    Private Sub UpdateEnergiegruppen(ByVal dr As DataRow)
        Try
            Dim bSave As Boolean = False

            ' Asks for confirmation when kbez is longer than five characters and has no comma. For
            ' example, HEIZOEL (7 characters) prompts. H,G,S (5 characters) and STROM,GAS
            ' (contains a comma) save without asking.
            If dr("kbez").ToString.Length > 5 And Not dr("kbez").ToString.Contains(",") Then
                If MsgBox("Bitte verwenden Sie als Trennzeichen den Beistrich(,)" & vbCrLf & "Trotzdem speichern?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                    bSave = True
                End If
            Else
                bSave = True
            End If

            ' When the user answers No, nothing is written and no error is raised.
            If bSave Then
                Dim sSQL As String = "update t_em_energie_gruppe_def set name='" & SqlText(dr("name")) & "', " & _
                "beschr='" & SqlText(dr("beschr")) & "' where id =" & dr("id")
                m_datasource.ExcecuteNonQuery(sSQL)
                LoadDG()
            End If

        Catch ex As Exception
            MsgBox("Fehler beim Speichern der Daten('Energie')!", MsgBoxStyle.Critical)
            Throw
        Finally
            ' The connection is closed here even though this method never opens it explicitly, in
            ' case a helper left it open.
            If Not m_datasource.Connection Is Nothing Then m_datasource.CloseConnection()
        End Try
    End Sub

    ''' <summary>
    ''' Deletes one energy group definition by id. Errors are shown and swallowed.
    ''' </summary>
    Private Sub DeleteEnergieGruppen(ByVal ID As Integer)
        Try
            If m_datasource.OpenConnection() Then
                Dim dbcom As DbCommand = m_datasource.Connection.CreateCommand
                dbcom.CommandText = "delete from t_em_energie_gruppe_def" & _
                    " where id=" & ID
                dbcom.ExecuteNonQuery()
                dbcom.Dispose()
                m_datasource.CloseConnection()

                LoadDG()
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Löschen des Datensatzes('Energiegruppen')!", MsgBoxStyle.Critical)
        Finally
            If Not m_datasource.Connection Is Nothing Then m_datasource.CloseConnection()
        End Try
    End Sub

#End Region
#Region "Energieeinheiten"
    ''' <summary>
    ''' Inserts a unit definition from tbAdd (name), tbZweiteTb (beschr) and tbAbk (einheit) unless
    ''' the name already exists. The duplicate branch has no Return, so it yields the default False.
    ''' The error message includes the exception text.
    ''' </summary>
    Private Function InsertEnergieEinheiten() As Boolean
        Try
            Dim sSQL As String = "select id from t_em_energie_einheiten_def where name='" & SqlText(tbAdd.Text) & "' "

            If m_datasource.RunQuery(sSQL).Rows.Count = 0 Then
                Dim sql2 As String = "insert into t_em_energie_einheiten_def(name,beschr,einheit) " & _
                    "values('" & SqlText(tbAdd.Text) & "','" & SqlText(tbZweiteTb.Text) & "','" & SqlText(tbAbk.Text) & "')"
                m_datasource.ExcecuteNonQuery(sql2)
                LoadDG()
                Return True
            Else
                MsgBox("Einheit bereits vorhanden. ", MsgBoxStyle.Information)
            End If

        Catch ex As Exception
            MsgBox("Fehler beim Hinzufügen des Datensatzes('Energieeinheiten')!" & ex.Message, MsgBoxStyle.Critical)
            Return False
        Finally
            If Not m_datasource.Connection Is Nothing Then m_datasource.CloseConnection()
        End Try
    End Function
    ''' <summary>
    ''' Writes only name and beschr for the record keyed by id. The einheit column, although
    ''' required by cmdSave_Click, is not part of the statement.
    ''' </summary>
    Private Sub UpdateEnergieEinheiten(ByVal dr As DataRow)
        Try
            If m_datasource.OpenConnection() Then
                Dim dbcom As DbCommand = m_datasource.Connection.CreateCommand
                dbcom.CommandText = "update t_em_energie_einheiten_def set name='" & SqlText(dr("name")) & "', " & _
                    "beschr='" & SqlText(dr("beschr")) & "' where id =" & dr("id")
                dbcom.ExecuteNonQuery()
                dbcom.Dispose()
                m_datasource.CloseConnection()

                LoadDG()
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Speichern der Daten('Energieeinheiten')!", MsgBoxStyle.Critical)
            Throw
        Finally
            If Not m_datasource.Connection Is Nothing Then m_datasource.CloseConnection()
        End Try
    End Sub

    ''' <summary>
    ''' Deletes one unit definition by id. Errors are shown and swallowed.
    ''' </summary>
    Private Sub DeleteEnergieEinheiten(ByVal ID As Integer)
        Try
            If m_datasource.OpenConnection() Then
                Dim dbcom As DbCommand = m_datasource.Connection.CreateCommand
                dbcom.CommandText = "delete from t_em_energie_einheiten_def" & _
                    " where id=" & ID
                dbcom.ExecuteNonQuery()
                dbcom.Dispose()
                m_datasource.CloseConnection()

                LoadDG()
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Löschen des Datensatzes('Energieeinheiten')!", MsgBoxStyle.Critical)
        Finally
            If Not m_datasource.Connection Is Nothing Then m_datasource.CloseConnection()
        End Try
    End Sub
#End Region
#Region "Energie Emissionen"
    ''' <summary>
    ''' Inserts an emission definition from tbAdd (name), tbZweiteTb (beschr) and tbAbk (einheit)
    ''' unless the name already exists in t_em_emission_def. The duplicate branch yields the default
    ''' False.
    ''' </summary>
    Private Function InsertEnergieEmission() As Boolean
        Try
            Dim sSQL As String = "select id from t_em_emission_def where name='" & SqlText(tbAdd.Text) & "' "

            If m_datasource.RunQuery(sSQL).Rows.Count = 0 Then
                Dim sql2 As String = "insert into t_em_emission_def(name,beschr,einheit) " & _
                    "values('" & SqlText(tbAdd.Text) & "','" & SqlText(tbZweiteTb.Text) & "','" & SqlText(tbAbk.Text) & "')"
                m_datasource.ExcecuteNonQuery(sql2)
                LoadDG()
                Return True
            Else
                MsgBox("Emission bereits vorhanden. ", MsgBoxStyle.Information)
            End If

        Catch ex As Exception
            MsgBox("Fehler beim Hinzufügen des Datensatzes('Energieeinheiten')!" & ex.Message, MsgBoxStyle.Critical)
            Return False
        Finally
            If Not m_datasource.Connection Is Nothing Then m_datasource.CloseConnection()
        End Try
    End Function
    ''' <summary>
    ''' Unlike the unit update, this writes all three fields (name, einheit and beschr) for the
    ''' record keyed by id. Errors are rethrown to stop the save loop.
    ''' </summary>
    Private Sub UpdateEnergieEmission(ByVal dr As DataRow)
        Try
            If m_datasource.OpenConnection() Then
                Dim dbcom As DbCommand = m_datasource.Connection.CreateCommand
                dbcom.CommandText = "update t_em_emission_def set name='" & SqlText(dr("name")) & "', " & _
                    "einheit='" & SqlText(dr("einheit")) & "',beschr='" & SqlText(dr("beschr")) & "' where id =" & dr("id")
                dbcom.ExecuteNonQuery()
                dbcom.Dispose()
                m_datasource.CloseConnection()

                LoadDG()
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Speichern der Daten('Energieeinheiten')!", MsgBoxStyle.Critical)
            Throw
        Finally
            If Not m_datasource.Connection Is Nothing Then m_datasource.CloseConnection()
        End Try
    End Sub
#End Region

#End Region

End Class
