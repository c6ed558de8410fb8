' Holds the save and delete logic of the ucStammdaten master-data control for Versorger,
' Heizgradtage, Verträge, Tarif/Artikel, Energie assignments, Bearbeiter and Liegenschaft-to-EBB
' links. Most instance methods follow one sequence: open m_datasource's connection, build a
' DbCommand, bind values through AddParameter, execute, dispose, close and call LoadDG, with a
' Finally block that closes the connection again. Values come from the form controls (tbAdd,
' tbZweiteTb, cbAdresse, cbGruppe) for inserts and from an edited DataRow for updates. Insert
' methods report success as a Boolean, Update methods rethrow after their message, and Delete
' methods show the error and continue. The two Shared methods take the data source as an argument
' and do no connection handling or reload themselves.
Imports System.Data.SqlClient
Imports TORTERIO.BLL

Partial Public Class ucStammdaten
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Binds one named value to a provider-neutral command, so the same helper works with whatever
    ''' DbCommand m_datasource.Connection creates. A Nothing value is replaced by DBNull.Value,
    ''' because a parameter whose Value is Nothing counts as not supplied. Callers that pass
    ''' dr(...).ToString never reach that branch, since ToString turns a DBNull cell into text.
    ''' </summary>
    Private Shared Sub AddParameter(ByVal cmd As Common.DbCommand, ByVal name As String, ByVal value As Object)
        Dim p As Common.DbParameter = cmd.CreateParameter()
        p.ParameterName = name
        p.Value = If(value, DBNull.Value)
        cmd.Parameters.Add(p)
    End Sub

#Region "Energiearten Funktionen"
    ''' <summary>
    ''' Deletes one t_em_emission_def row, with the integer id written straight into the SQL. The
    ''' error is shown and swallowed, so the caller cannot tell a failed delete from a successful
    ''' one. LoadDG runs only after the delete succeeded.
    ''' </summary>
    Private Sub DeleteEnergieEmission(ByVal ID As Integer)
        Try
            If m_datasource.OpenConnection = True Then
                Dim cmd As Common.DbCommand = m_datasource.Connection.CreateCommand
                Dim strSql As String = "delete from t_em_emission_def where id=" & ID
                cmd.CommandText = strSql
                cmd.ExecuteNonQuery()
                cmd.Dispose()
                ' Closing here means LoadDG starts with the connection closed. The Finally block
                ' calls CloseConnection a second time, and that call is the only close on the
                ' failure path.
                m_datasource.CloseConnection()
                LoadDG()
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Löschen des Datensatzes('Energieeinheiten')!", MsgBoxStyle.Critical)
        Finally
            ' Runs after success, failure and an OpenConnection result of False alike, so an
            ' exception from ExecuteNonQuery does not leave the connection open.
            If Not m_datasource.Connection Is Nothing Then
                m_datasource.CloseConnection()
            End If
        End Try

    End Sub

#End Region

#Region "Versorger Funktionen"

    ''' <summary>
    ''' Adds a supplier named by the current text of tbAdd and returns True only once the insert
    ''' ran. A database error shows a message and returns False. When OpenConnection returns False,
    ''' the function falls through the Try and returns the Boolean default, False, without any
    ''' message.
    ''' </summary>
    Private Function InsertVersorger() As Boolean
        Try

            If m_datasource.OpenConnection = True Then
                Dim cmd As Common.DbCommand = m_datasource.Connection.CreateCommand
                Dim strSql As String = "insert into t_em_versorger(name) values (@name)"
                cmd.CommandText = strSql
                AddParameter(cmd, "@name", tbAdd.Text)
                cmd.ExecuteNonQuery()
                cmd.Dispose()
                m_datasource.CloseConnection()
                LoadDG()

                Return True
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Hinzufügen des Datensatzes('Versorger')!", MsgBoxStyle.Critical)
            Return False
        Finally
            If Not m_datasource.Connection Is Nothing Then
                m_datasource.CloseConnection()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Writes the edited supplier name of a grid row back to t_em_versorger, keyed by versorger_id.
    ''' Unlike the Delete methods, the exception is rethrown after the message, so the calling save
    ''' code also sees the failure.
    ''' </summary>
    Private Sub UpdateVersorger(ByVal dr As DataRow)
        Try
            If m_datasource.OpenConnection = True Then
                Dim cmd As Common.DbCommand = m_datasource.Connection.CreateCommand
                Dim strSql As String = "update t_em_versorger set name=@name where versorger_id =@versorger_id"
                cmd.CommandText = strSql
                ' The grid column is versorgername, while the table column is name.
                AddParameter(cmd, "@name", dr("versorgername").ToString)
                AddParameter(cmd, "@versorger_id", dr("versorger_id"))
                cmd.ExecuteNonQuery()
                cmd.Dispose()
                m_datasource.CloseConnection()
                LoadDG()
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Speichern der Daten('Versorger')!", MsgBoxStyle.Critical)
            Throw
        Finally
            If Not m_datasource.Connection Is Nothing Then
                m_datasource.CloseConnection()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Deletes a supplier by its integer id. It follows the same swallow-and-show error rule as the
    ''' other deletes.
    ''' </summary>
    Private Sub DeleteVersorger(ByVal ID As Integer)
        Try
            If m_datasource.OpenConnection = True Then
                Dim cmd As Common.DbCommand = m_datasource.Connection.CreateCommand
                Dim strSql As String = "delete from t_em_versorger where versorger_id=" & ID
                cmd.CommandText = strSql
                cmd.ExecuteNonQuery()
                cmd.Dispose()
                m_datasource.CloseConnection()
                LoadDG()
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Löschen des Datensatzes('Versorger')!", MsgBoxStyle.Critical)
        Finally
            If Not m_datasource.Connection Is Nothing Then
                m_datasource.CloseConnection()
            End If
        End Try

    End Sub

#End Region

#Region "Heizgradtag Funktionen"

    ''' <summary>
    ''' Adds a Heizgradtag record for the address text in cbAdresse and the year text in cbGruppe,
    ''' but only if no row with that address and year exists. The duplicate check runs as a command
    ''' on the connection opened here, while the insert goes through m_datasource.ExcecuteNonQuery
    ''' with SqlParameters. On success it calls LoadDG, LoadCombosHeizgradtage and LoadComboAdressen
    ''' in that order. A duplicate shows a warning and returns False.
    ''' </summary>
    Private Function InsertHeizgradtag() As Boolean
        Try

            If m_datasource.OpenConnection = True Then
                '------ validate data '-----------
                Dim strSqlCheck As String = " select adrhg from t_em_hgt where adrhg =@adrhg  and jahr=@jahr"
                Dim cmdCheck As Common.DbCommand = m_datasource.Connection.CreateCommand
                cmdCheck.CommandText = strSqlCheck
                AddParameter(cmdCheck, "@adrhg", cbAdresse.Text)
                AddParameter(cmdCheck, "@jahr", cbGruppe.Text)
                ' ExecuteScalar returns Nothing when the query yields no row. Example: if address
                ' A with year 2020 is already stored, the scalar is a value, exists is True and
                ' the insert is skipped.
                Dim exists As Boolean = cmdCheck.ExecuteScalar() IsNot Nothing
                cmdCheck.Dispose()
                If (Not exists) Then
                    ' @adrhg is used twice and fills both adrhg and ort, so a new row's ort starts
                    ' equal to its address. seehöhe, hgt and htz are not set here;
                    ' UpdateHeizgradtag writes them.
                    Dim strSql As String = "insert into t_em_hgt(adrhg,jahr,ort) values (@adrhg,@jahr,@adrhg)"
                    Dim params As New List(Of System.Data.SqlClient.SqlParameter)
                    params.Add(New System.Data.SqlClient.SqlParameter("@adrhg", cbAdresse.Text))
                    params.Add(New System.Data.SqlClient.SqlParameter("@jahr", cbGruppe.Text))
                    m_datasource.ExcecuteNonQuery(strSql, params.ToArray)
                    LoadDG()
                    LoadCombosHeizgradtage()
                    LoadComboAdressen()
                    Return True
                Else
                    MsgBox("Dieser Eintrag ist bereits vorhanden(Adresse + Jahr)!", MsgBoxStyle.Exclamation)
                    Return False
                End If

            End If

        Catch ex As Exception
            ' The exception text is appended to the message, so the user sees the database's
            ' reason, for example a failed type conversion of the year text.
            MsgBox("Fehler beim Hinzufügen des Datensatzes('Heizgradtage')! " & ex.Message, MsgBoxStyle.Critical)
            Return False
        Finally
            If Not m_datasource.Connection Is Nothing Then
                m_datasource.CloseConnection()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Saves seehöhe, hgt and htz of an edited grid row into t_em_hgt, locating the record by the
    ''' row's adrhg and jahr. The three numbers are built into the SQL text as integers, while the
    ''' two key values are bound as parameters. The error is rethrown after the message.
    ''' </summary>
    Private Sub UpdateHeizgradtag(ByVal dr As DataRow)
        Try
            If m_datasource.OpenConnection = True Then

                Dim cmd As Common.DbCommand = m_datasource.Connection.CreateCommand


                ' This way we test if the destinated value is System.DBNull
                ' and if so provide a (sound) initial value.
                Dim i_seh As Integer = 0
                If Not IsDBNull(dr("seehöhe")) Then
                    i_seh = CInt(dr("seehöhe"))
                End If

                Dim i_hgt As Integer = 0
                If Not IsDBNull(dr("hgt")) Then
                    i_hgt = CInt(dr("hgt"))
                End If

                Dim i_htz As Integer = 0
                If Not IsDBNull(dr("htz")) Then
                    i_htz = CInt(dr("htz"))
                End If

                ' Example: seehöhe DBNull, hgt 3512 and htz 245 produce
                ' "seehöhe=0,hgt=3512,htz=245". CInt rounds non-integral values to the nearest
                ' integer, with halves going to the even neighbour, so 2.5 is stored as 2. adrhg
                ' is set to the same value it is matched on, so this statement leaves the key
                ' unchanged.
                Dim strSql As String = "update t_em_hgt set adrhg=@adrhg,seehöhe=" & i_seh & ",hgt=" & i_hgt & ",htz=" & i_htz & " where adrhg =@adrhg and jahr=@jahr"
                cmd.CommandText = strSql
                AddParameter(cmd, "@adrhg", dr("adrhg").ToString)
                AddParameter(cmd, "@jahr", dr("jahr"))
                cmd.ExecuteNonQuery()
                cmd.Dispose()
                m_datasource.CloseConnection()
                LoadDG()
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Speichern der Daten('Heizgradtag')!", MsgBoxStyle.Critical)
            Throw
        Finally
            If Not m_datasource.Connection Is Nothing Then
                m_datasource.CloseConnection()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Removes the record for one address and year. The year is written as a quoted literal, so
    ''' jahr 2020 gives the condition jahr='2020', while the address is a bound parameter.
    ''' </summary>
    Private Sub DeleteHeizgradtag(ByVal adresse As String, ByVal jahr As Integer)
        Try
            If m_datasource.OpenConnection = True Then
                Dim cmd As Common.DbCommand = m_datasource.Connection.CreateCommand
                Dim strSql As String = "delete from t_em_hgt where adrhg=@adrhg and  jahr='" & jahr & "'"
                cmd.CommandText = strSql
                AddParameter(cmd, "@adrhg", adresse)
                cmd.ExecuteNonQuery()
                cmd.Dispose()
                m_datasource.CloseConnection()
                LoadDG()
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Löschen des Datensatzes('Heizgradtage')!", MsgBoxStyle.Critical)
        Finally
            If Not m_datasource.Connection Is Nothing Then
                m_datasource.CloseConnection()
            End If
        End Try

    End Sub

#End Region

#Region "Verträge Funktionen"

    ''' <summary>
    ''' Adds a contract from tbAdd (vert_name), tbZweiteTb (vertrags_nr) and the supplier selected
    ''' in cbGruppe. With no supplier selected, SelectedValue is Nothing, and AddParameter stores
    ''' NULL in versorger_id.
    ''' </summary>
    Private Function InsertVertraege() As Boolean
        Try

            If m_datasource.OpenConnection = True Then
                Dim cmd As Common.DbCommand = m_datasource.Connection.CreateCommand
                Dim strSql As String = "insert into t_em_vertrag(vert_name,vertrags_nr,versorger_id) values (@vert_name,@vertrags_nr,@versorger_id)"
                cmd.CommandText = strSql
                AddParameter(cmd, "@vert_name", tbAdd.Text)
                AddParameter(cmd, "@vertrags_nr", tbZweiteTb.Text)
                AddParameter(cmd, "@versorger_id", cbGruppe.SelectedValue)
                cmd.ExecuteNonQuery()
                cmd.Dispose()
                m_datasource.CloseConnection()
                LoadDG()

                Return True

            End If
        Catch ex As Exception
            MsgBox("Fehler beim Hinzufügen des Datensatzes('Verträge')!", MsgBoxStyle.Critical)
            Return False
        Finally
            If Not m_datasource.Connection Is Nothing Then
                m_datasource.CloseConnection()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Writes back the name and number of an edited contract, keyed by vertrags_id. versorger_id is
    ''' not part of this statement, so an existing contract's supplier is left as it is.
    ''' </summary>
    Private Sub UpdateVertraege(ByVal dr As DataRow)
        Try
            If m_datasource.OpenConnection = True Then
                Dim cmd As Common.DbCommand = m_datasource.Connection.CreateCommand
                Dim strSql As String = "update t_em_vertrag set vert_name=@vert_name,vertrags_nr=@vertrags_nr where vertrags_id =@vertrags_id"
                cmd.CommandText = strSql
                AddParameter(cmd, "@vert_name", dr("vert_name").ToString)
                AddParameter(cmd, "@vertrags_nr", dr("vertrags_nr").ToString)
                AddParameter(cmd, "@vertrags_id", dr("vertrags_id"))
                cmd.ExecuteNonQuery()
                cmd.Dispose()
                m_datasource.CloseConnection()
                LoadDG()
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Speichern der Daten('Verträge')!", MsgBoxStyle.Critical)
            Throw
        Finally
            If Not m_datasource.Connection Is Nothing Then
                m_datasource.CloseConnection()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Deletes a contract by its integer vertrags_id, shows any error and does not rethrow.
    ''' </summary>
    Private Sub DeleteVertraege(ByVal id As Integer)
        Try
            If m_datasource.OpenConnection = True Then
                Dim cmd As Common.DbCommand = m_datasource.Connection.CreateCommand
                Dim strSql As String = "delete from t_em_vertrag where vertrags_id=" & id
                cmd.CommandText = strSql
                cmd.ExecuteNonQuery()
                cmd.Dispose()
                m_datasource.CloseConnection()
                LoadDG()
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Löschen des Datensatzes('Versorger')!", MsgBoxStyle.Critical)
        Finally
            If Not m_datasource.Connection Is Nothing Then
                m_datasource.CloseConnection()
            End If
        End Try

    End Sub

#End Region

#Region "Tarif/Artikel Funktionen und UI"

    ''' <summary>
    ''' Shared, so it can be called with any TORTERIODataSource and without a ucStammdaten instance.
    ''' It neither opens nor closes a connection and calls no LoadDG, so refreshing is left to the
    ''' caller. Errors go to LogHandler.ShowError together with the exception instead of a plain
    ''' message box, and the function then returns False.
    ''' </summary>
    Public Shared Function InsertTarifArtikel(ds As TORTERIO.XMLStructure.TORTERIODataSource, Artikelname As String, _
                                                   ArtikelGrp As Integer, Artikelkurzname As String, Bereich As String) As Boolean
        Try
            Dim strSql As String = ""
            Dim params As New List(Of System.Data.SqlClient.SqlParameter)
            ' CObj gives If an Object operand, so a Nothing string becomes DBNull.Value rather
            ' than a parameter that counts as not supplied.
            params.Add(New System.Data.SqlClient.SqlParameter("@name", If(CObj(Artikelname), DBNull.Value)))
            params.Add(New System.Data.SqlClient.SqlParameter("@kurzname", If(CObj(Artikelkurzname), DBNull.Value)))

            ' "-1" means no Bereich, and the bereich column is then left out of the insert.
            ' Example: Bereich "3" inserts into (name,gruppe,kurzname,bereich), while Bereich "-1"
            ' inserts only into (name,gruppe,kurzname). ArtikelGrp is an Integer and is
            ' concatenated as its digits.
            If Bereich <> "-1" Then
                strSql = "insert into t_em_artikel(name,gruppe,kurzname,bereich) values (@name," & _
                    ArtikelGrp & ",@kurzname,@bereich)"
                params.Add(New System.Data.SqlClient.SqlParameter("@bereich", If(CObj(Bereich), DBNull.Value)))
            Else
                strSql = "insert into t_em_artikel(name,gruppe,kurzname) values (@name," & _
                    ArtikelGrp & ",@kurzname)"
            End If

            ds.ExcecuteNonQuery(strSql, params.ToArray)

            Return True
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(ucStammdaten), "Fehler beim Hinzufügen des Datensatzes('Tarif/Artikel')!" & vbNewLine & ex.Message, ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Saves kurzname and name of an edited article. The WHERE clause also requires gruppe to equal
    ''' m_grpid, so a row whose artikel_id belongs to another group is not changed and no error is
    ''' raised.
    ''' </summary>
    Private Sub UpdateTarifArtikel(ByVal dr As DataRow)
        Try
            If m_datasource.OpenConnection = True Then
                Dim cmd As Common.DbCommand = m_datasource.Connection.CreateCommand
                Dim strSql As String = "update t_em_artikel set kurzname=@kurzname" _
                    & ",name=@name" _
                    & " where artikel_id =@artikel_id and gruppe=" & m_grpid
                cmd.CommandText = strSql
                AddParameter(cmd, "@kurzname", dr("kurzname").ToString)
                AddParameter(cmd, "@name", dr("name").ToString)
                AddParameter(cmd, "@artikel_id", dr("artikel_id"))
                cmd.ExecuteNonQuery()
                cmd.Dispose()

                m_datasource.CloseConnection()
                LoadDG()

            End If
        Catch ex As Exception
            MsgBox("Fehler beim Speichern der Daten('Tarif/Artikel')!", MsgBoxStyle.Critical)
            Throw
        Finally
            If Not m_datasource.Connection Is Nothing Then
                m_datasource.CloseConnection()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Deletes by artikel_id alone, without the gruppe = m_grpid condition that UpdateTarifArtikel
    ''' adds.
    ''' </summary>
    Private Sub DeleteTarifArtikel(ByVal id As Integer)
        Try

            If m_datasource.OpenConnection = True Then
                Dim cmd As Common.DbCommand = m_datasource.Connection.CreateCommand
                Dim strSql As String = "delete from t_em_artikel where artikel_id=" & id
                cmd.CommandText = strSql
                cmd.ExecuteNonQuery()
                cmd.Dispose()
                m_datasource.CloseConnection()
                LoadDG()
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Löschen des Datensatzes('Tarif/Artikel')!", MsgBoxStyle.Critical)
        Finally
            If Not m_datasource.Connection Is Nothing Then
                m_datasource.CloseConnection()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Creates a tariff through InsertUpateManager: column/value pairs are collected with
    ''' AddDataParameter and written by PerformInsert, with no explicit connection handling in this
    ''' method. The row gets tbAdd as bezeichnung, tbZweiteTb as tarifabkuerz, m_grpid as gruppe,
    ''' the current user's ID as cruid and the current time as crdat. LoadDG runs only after
    ''' PerformInsert returned.
    ''' </summary>
    Private Function InsertTarifModelle() As Boolean
        Try
            Dim oManager As New TORTERIO.BLL.InsertUpateManager(m_datasource, "T_EM_TARIF")
            oManager.AddDataParameter("bezeichnung", tbAdd.Text.ToString)
            oManager.AddDataParameter("gruppe", m_grpid)
            oManager.AddDataParameter("tarifabkuerz", tbZweiteTb.Text.ToString)
            oManager.AddDataParameter("cruid", DRARALIOSecurityProvider.CurrentUser.ID)


            ' "-1" in the Bereich filter stands for no Bereich, so the bereich column is omitted,
            ' the same rule as in InsertTarifArtikel.
            If cmbBereichsFilter.SelectedValue <> "-1" Then
                oManager.AddDataParameter("bereich", cmbBereichsFilter.SelectedValue)
            End If
            oManager.AddDataParameter("crdat", Now)

            oManager.PerformInsert()
            LoadDG()

            Return True

        Catch ex As Exception
            MsgBox("Fehler beim Hinzufügen des Datensatzes('Tarif/Artikel')!", MsgBoxStyle.Critical)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Saves tarifabkuerz and bezeichnung of an edited tariff. As with articles, the gruppe =
    ''' m_grpid condition means a tariff of another group is silently left unchanged.
    ''' </summary>
    Private Sub UpdateTarifModelle(ByVal dr As DataRow)
        Try
            If m_datasource.OpenConnection = True Then
                Dim cmd As Common.DbCommand = m_datasource.Connection.CreateCommand
                Dim strSql As String = "update t_em_tarif set tarifabkuerz=@tarifabkuerz" _
                            & ",bezeichnung=@bezeichnung" _
                            & " where tarif_id =@tarif_id and gruppe=" & m_grpid
                cmd.CommandText = strSql
                AddParameter(cmd, "@tarifabkuerz", dr("tarifabkuerz").ToString)
                AddParameter(cmd, "@bezeichnung", dr("bezeichnung").ToString)
                AddParameter(cmd, "@tarif_id", dr("tarif_id"))
                cmd.ExecuteNonQuery()
                cmd.Dispose()

                m_datasource.CloseConnection()
                LoadDG()
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Speichern der Daten('Tarif/Artikel')!", MsgBoxStyle.Critical)
            Throw
        Finally
            If Not m_datasource.Connection Is Nothing Then
                m_datasource.CloseConnection()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Removes a tariff first and then its rows in T_EM_ARTIKELAUFSUMMIERUNGEN. These are two
    ''' separate statements run through different calls. If the second one throws, the tariff row is
    ''' already gone and the error only produces a message.
    ''' </summary>
    Private Sub DeleteTarifModelle(ByVal id As Integer)
        Try
            If m_datasource.OpenConnection = True Then
                Dim cmd As Common.DbCommand = m_datasource.Connection.CreateCommand
                'delete the tarif itself
                cmd.CommandText = "delete from t_em_tarif where tarif_id=" & id
                cmd.ExecuteNonQuery()
                cmd.Dispose()
                'delete the belonging Artikelaufsummierungen
                Dim sSql = "delete from T_EM_ARTIKELAUFSUMMIERUNGEN where TarifRefID=@t_TarifID"
                Dim params As New List(Of System.Data.SqlClient.SqlParameter)
                params.Add(New System.Data.SqlClient.SqlParameter("@t_TarifID", id))

                ' The second delete uses ExcecuteNonQuery with a SqlParameter before the
                ' connection opened above is closed at the next step.
                m_datasource.ExcecuteNonQuery(sSql, params.ToArray)

                m_datasource.CloseConnection()
                LoadDG()
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Löschen des Datensatzes('Tarif/Artikel')!", MsgBoxStyle.Critical)
        Finally
            If Not m_datasource.Connection Is Nothing Then
                m_datasource.CloseConnection()
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Shared delete of one row in T_EM_TARIF_PREISE by preis_id, run on the passed data source. It
    ''' returns True on success and otherwise shows the exception text and returns False. It calls
    ''' no LoadDG, so the caller refreshes.
    ''' </summary>
    Public Shared Function DeleteArtikelPreis(ds As TORTERIO.XMLStructure.TORTERIODataSource, id As Integer) As Boolean
        Try

            'Preise löschen
            Dim strSql = "DELETE  from" & vbTab & "T_EM_TARIF_PREISE WHERE preis_id=" & id
            ' The vbTab in the statement is only whitespace between FROM and the table name as far
            ' as SQL is concerned.
            ds.ExcecuteNonQuery(strSql)
            Return True
        Catch ex As Exception
            MsgBox("Fehler beim Löschen des Datensatzes('Artikel/Preis')! " & ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try

    End Function
#End Region

#Region "Energienetz Assignments und UI"
    ''' <summary>
    ''' Removes the assignment matching both GID and EntID, so other assignments of the same gid or
    ''' the same ent_id remain. Example: GID 4 and EntID 7 delete only rows with gid=4 and ent_id=7.
    ''' The message box offers OK and Cancel, but its result is not read.
    ''' </summary>
    Private Sub DeleteEnergieGruppenZuweisung(GID As Integer, EntID As Integer)

        Try
            Dim strSql = "delete from t_em_energie_gruppe where gid=" & GID & " and ent_id=" & EntID

            If m_datasource.OpenConnection = True Then
                Dim cmd As Common.DbCommand = m_datasource.Connection.CreateCommand
                cmd.CommandText = strSql
                cmd.ExecuteNonQuery()
                cmd.Dispose()

                m_datasource.CloseConnection()
                LoadDG()
            End If
        Catch ex As Exception
            MsgBox("Fehler beim löschen der Zuweisung" & ex.Message, MsgBoxStyle.OkCancel + MsgBoxStyle.Critical)
        Finally
            If Not m_datasource.Connection Is Nothing Then
                m_datasource.CloseConnection()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Same two-key rule as the group assignment: only rows with this eid and this ent_id are
    ''' deleted.
    ''' </summary>
    Private Sub DeleteEnergieEinheitenZuweisung(EID As Integer, EntID As Integer)

        Try
            Dim strSql = "delete from t_em_energie_einheiten where eid=" & EID & " and ent_id=" & EntID

            If m_datasource.OpenConnection = True Then
                Dim cmd As Common.DbCommand = m_datasource.Connection.CreateCommand
                cmd.CommandText = strSql
                cmd.ExecuteNonQuery()
                cmd.Dispose()

                m_datasource.CloseConnection()
                LoadDG()
            End If
        Catch ex As Exception
            MsgBox("Fehler beim löschen der Zuweisung" & ex.Message, MsgBoxStyle.OkCancel + MsgBoxStyle.Critical)
        Finally
            If Not m_datasource.Connection Is Nothing Then
                m_datasource.CloseConnection()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Unlike the two methods above, the condition uses the single id column of t_em_emission, so
    ''' EMID alone selects the row.
    ''' </summary>
    Private Sub DeleteEnergieEmissionZuweisung(EMID As Integer, EntID As Integer)

        Try
            Dim strSql = "delete from t_em_emission where id=" & EMID

            If m_datasource.OpenConnection = True Then
                Dim cmd As Common.DbCommand = m_datasource.Connection.CreateCommand
                cmd.CommandText = strSql
                cmd.ExecuteNonQuery()
                cmd.Dispose()

                m_datasource.CloseConnection()
                LoadDG()
            End If
        Catch ex As Exception
            MsgBox("Fehler beim löschen der Zuweisung" & ex.Message, MsgBoxStyle.OkCancel + MsgBoxStyle.Critical)
        Finally
            If Not m_datasource.Connection Is Nothing Then
                m_datasource.CloseConnection()
            End If
        End Try
    End Sub
#End Region

#Region "Bearbeiter Funktionen"
    ''' <summary>
    ''' Adds a Bearbeiter entry with the text of tbAdd. It returns True after the insert, and False
    ''' on an error or when OpenConnection returns False.
    ''' </summary>
    Private Function InsertBearbeiter() As Boolean
        Try
            If m_datasource.OpenConnection = True Then
                Dim cmd As Common.DbCommand = m_datasource.Connection.CreateCommand
                Dim strSql As String = "insert into t_em_bearbeiter (bearbeiter_text) values(@bearbeiter_text)"
                cmd.CommandText = strSql
                AddParameter(cmd, "@bearbeiter_text", tbAdd.Text)
                cmd.ExecuteNonQuery()
                cmd.Dispose()
                m_datasource.CloseConnection()
                LoadDG()

                Return True
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Hinzufügen des Datensatzes('Bearbeiter')! " & ex.Message, MsgBoxStyle.Critical)
            Return False
        Finally
            If Not m_datasource.Connection Is Nothing Then
                m_datasource.CloseConnection()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Saves the edited bearbeiter_text keyed by bear_id. The exception text is shown and then
    ''' rethrown to the caller.
    ''' </summary>
    Private Sub UpdateBearbeiter(ByVal dr As DataRow)
        Try

            If m_datasource.OpenConnection = True Then
                Dim cmd As Common.DbCommand = m_datasource.Connection.CreateCommand
                Dim strSql As String = "update t_em_bearbeiter set bearbeiter_text=@bearbeiter_text where bear_id =@bear_id"
                cmd.CommandText = strSql
                AddParameter(cmd, "@bearbeiter_text", dr("bearbeiter_text").ToString)
                AddParameter(cmd, "@bear_id", dr("bear_id"))
                cmd.ExecuteNonQuery()
                cmd.Dispose()
                m_datasource.CloseConnection()
                LoadDG()
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Speichern der Daten('Bearbeiter')! " & ex.Message, MsgBoxStyle.Critical)
            Throw
        Finally
            If Not m_datasource.Connection Is Nothing Then
                m_datasource.CloseConnection()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Deletes a Bearbeiter by bear_id. The SQL is built before the connection is opened, and
    ''' errors are shown with an OK/Cancel box whose result is not used.
    ''' </summary>
    Private Sub DeleteBearbeiter(ByVal id As Integer)
        Try
            Dim strsql As String = "delete from t_em_Bearbeiter where bear_id=" & id

            If m_datasource.OpenConnection = True Then
                Dim cmd As Common.DbCommand = m_datasource.Connection.CreateCommand
                cmd.CommandText = strsql
                cmd.ExecuteNonQuery()
                cmd.Dispose()
                m_datasource.CloseConnection()
                LoadDG()
            End If
        Catch ex As Exception
            MsgBox("Fehler beim löschen der Zuweisung(Bearbeiter)" & ex.Message, MsgBoxStyle.OkCancel + MsgBoxStyle.Critical)
        Finally
            If Not m_datasource.Connection Is Nothing Then
                m_datasource.CloseConnection()
            End If
        End Try
    End Sub

#End Region

#Region "Liegenschaftszuweisung Funktionen"

    ''' <summary>
    ''' Inserts a t_em_ebb_rkv row from the address combo (lieg_id), tbZweiteTb (obj_id) and the
    ''' group combo (ebb_id). It returns True only after the insert ran.
    ''' </summary>
    Private Function InsertLiegenschaft2Ebb() As Boolean
        Try
            If m_datasource.OpenConnection = True Then
                Dim cmd As Common.DbCommand = m_datasource.Connection.CreateCommand
                Dim strSql As String = "insert into t_em_ebb_rkv (lieg_id,obj_id,ebb_id) values(@lieg_id,@obj_id,@ebb_id)"
                cmd.CommandText = strSql
                ' Convert.ToString does not return Nothing for an Object argument, so an
                ' unselected combo is sent as text rather than NULL, unlike the raw SelectedValue
                ' in InsertVertraege.
                AddParameter(cmd, "@lieg_id", Convert.ToString(cbAdresse.SelectedValue))
                AddParameter(cmd, "@obj_id", tbZweiteTb.Text)
                AddParameter(cmd, "@ebb_id", Convert.ToString(cbGruppe.SelectedValue))
                cmd.ExecuteNonQuery()
                cmd.Dispose()
                m_datasource.CloseConnection()
                LoadDG()


                Return True
            End If

        Catch ex As Exception
            MsgBox("Fehler beim Hinzufügen des Datensatzes('Liegenschaft zu EBB')!" & ex.Message, MsgBoxStyle.Critical)
            Return False
        Finally
            If Not m_datasource.Connection Is Nothing Then
                m_datasource.CloseConnection()
            End If
        End Try

    End Function
#End Region

End Class
