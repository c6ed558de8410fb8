' Edits one supplier row of t_em_versorger, picked by the ID given to the constructor, along with
' that supplier's own names for articles kept in t_em_artikel_text. On load the postcode and place
' combos are filled from distinct values already in the table. The record is then copied into the
' controls and the supplier's article texts into the grid. Any edit enables Speichern and
' Abschliessen for users with write rights, and Speichern validates, updates the supplier row and
' then each modified article row. Adding and deleting article texts write at once, and the close
' buttons treat a still enabled cmdSave as a failed save.
Imports TORTERIO.RKVView.CommonUIControls.Tools
Imports System.Data.Common
Imports TORTERIO.XMLStructure

Public Class FVersorgerEdit
    ''' <summary>
    ''' Key of the supplier row. It is concatenated into every query here, both as a WHERE filter
    ''' and as the versorger_id of inserted article texts.
    ''' </summary>
    Private m_ID As Integer
    Private m_datasource As TORTERIODataSource
    Private m_dt As DataTable
    ''' <summary>
    ''' Holds the supplier's article texts shown in dgArtikel. Speichern reads its row states to
    ''' find edited names, and it is replaced on every LoadArtikel call.
    ''' </summary>
    Private m_dt_artikel As DataTable
    ''' <summary>
    ''' Chooses between the full UPDATE with validation in Speichern and the short UPDATE of only
    ''' customer number and names.
    ''' </summary>
    Private m_Detail As Boolean
    ''' <summary>
    ''' Fetched once per form. Its AllowWrite flag gates the buttons, the Branche editor, row
    ''' deletion and the enabling of save after edits.
    ''' </summary>
    Private m_secPolicy As DRARALIOSecurityPolicy
    Public Sub New(ByVal ds As TORTERIODataSource, ByVal autoID As Integer, ByVal Detail As Boolean)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        m_datasource = ds
        m_ID = autoID
        m_Detail = Detail
        m_Detail = True

        ' Registers the grid with DataGridViewServiceProvider, which LoadArtikel later uses to
        ' fill it from m_dt_artikel.
        DataGridViewServiceProvider.Register(dgArtikel)
        m_secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicy("Energiemanagement")
    End Sub

    Private Sub FVersorgerEdit_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' The combos are bound before LoadDaten so that assigning their Text can match an
            ' existing list entry.
            LoadComboPlz()
            LoadComboOrte()
            LoadComboAnsprechPlz()
            LoadComboAnsprechOrte()

            LoadDaten()
            LoadCBArtikel()
            LoadArtikel()
            If m_Detail = False Then
                SplitContainer1.SplitterDistance = "90"
            End If
            ' Berechtigung enables the save buttons for writers. Both are then disabled, because
            ' filling the controls has already fired the change handlers that enable them, and the
            ' form should open with nothing marked as unsaved.
            Berechtigung()
            cmdSave.Enabled = False
            cmdAbschliessen.Enabled = False
        Catch ex As Exception

        End Try
    End Sub
    Private Sub Berechtigung()
        Try
            ' Each control's Enabled state is set straight from AllowWrite, so read-only users can
            ' neither save, add article texts nor open the Branche editor.
            cmdSave.Enabled = m_secPolicy.AllowWrite
            cmdAbschliessen.Enabled = m_secPolicy.AllowWrite
            cmdHinzufuegen.Enabled = m_secPolicy.AllowWrite
            pb1.Enabled = m_secPolicy.AllowWrite
        Catch ex As Exception

        End Try
    End Sub
    Private Sub LoadDaten()
        Try
            Dim sql As String = "select * from t_em_versorger where versorger_id =" & m_ID
            ' Rows(0) throws when no row has this ID. The catch then shows the load error and
            ' leaves the remaining controls empty.
            Dim dr As DataRow = m_datasource.RunQuery(sql).Rows(0)

            tbKundenNr.Text = dr("kunden_nr").ToString
            tbFirmenname.Text = dr("name").ToString
            tbZusatz.Text = dr("name2").ToString
            tbAdresse.Text = dr("adresse").ToString

            ' A NULL or "0" postcode is shown as the placeholder, which Speichern turns back into
            ' an empty string.
            If IsDBNull(dr("plz")) OrElse dr("plz") = "0" Then
                cbPlz.Text = "Bitte wählen"
            Else
                cbPlz.Text = dr("plz").ToString
            End If

            If dr("ort").ToString = String.Empty Then
                cbOrt.Text = "Bitte wählen"
            Else
                cbOrt.Text = dr("ort").ToString
            End If

            tbLand.Text = dr("land").ToString
            tbTel.Text = dr("tel").ToString
            tbFax.Text = dr("Fax").ToString
            tbMobil.Text = dr("mobil").ToString
            tbEmail.Text = dr("email").ToString
            tbAnsprech.Text = dr("ansprechperson").ToString
            tbAnsprechAdresse.Text = dr("an_adresse").ToString

            ' Same placeholder rule for the contact postcode, here compared against the number 0.
            If IsDBNull(dr("an_plz")) OrElse dr("an_plz") = 0 Then
                cbAnsprechPLZ.Text = "Bitte wählen"
            Else
                cbAnsprechPLZ.Text = dr("an_plz").ToString
            End If

            If dr("an_ort").ToString = String.Empty Then
                cbAnsprechOrt.Text = "Bitte wählen"
            Else
                cbAnsprechOrt.Text = dr("an_ort").ToString
            End If

            tbAnsprechLand.Text = dr("an_land").ToString
            tbAnsprechTelefon.Text = dr("an_tel").ToString
            tbAnsprechFax.Text = dr("an_fax").ToString
            tbAnsprechMobil.Text = dr("an_mobil").ToString
            tbAnsprechEmail.Text = dr("an_email").ToString
            ' The factor box is left untouched for NULL. Speichern then writes 1 for an empty box.
            If Not (IsDBNull(dr("gasheizwertverbrauchsanpassungsfaktor"))) Then
                tbGasHeizwertanpassungsfaktor.Text = dr("gasheizwertverbrauchsanpassungsfaktor")
            End If

            ' The Branche combo is bound before SelectedValue is set below, since a value can only
            ' be selected once the list exists.
            FEnergieEdit.LoadLookupCombo("Branche", cbBranche, m_datasource, "short", "short")

            If dr("branche").ToString = String.Empty Then
                cbBranche.Text = "Bitte wählen"
            Else
                cbBranche.SelectedValue = dr("branche")
            End If


        Catch ex As Exception
            MsgBox("Fehler beim Laden der Daten", MsgBoxStyle.Exclamation)
        End Try
    End Sub
    Private Sub LoadComboBranche()
        Try

        Catch ex As Exception
            MsgBox("Fehler beim befüllen der Combos", MsgBoxStyle.Exclamation)
        End Try
    End Sub
    Private Sub LoadComboPlz()

        Try

            ' plz is converted to nvarchar so the column is a string and the placeholder text
            ' "Bitte wählen" can be stored in the inserted first row. The len filter leaves out
            ' empty postcodes.
            Dim sql As String = "select distinct convert(nvarchar,plz) as plz from t_em_versorger where len(plz) > 0 order by plz"

            Dim dt As DataTable = m_datasource.RunQuery(sql)
            Dim dr As DataRow = dt.NewRow
            dr("plz") = "Bitte wählen"
            ' The placeholder row at index 0 is what Speichern and ErrorProvider compare the combo
            ' text against.
            dt.Rows.InsertAt(dr, 0)

            cbPlz.ValueMember = "plz"
            cbPlz.DataSource = dt

        Catch ex As Exception
            MsgBox("Laden von PLZ fehlgeschlagen. " + ex.Message)
        End Try
    End Sub
    Private Sub LoadComboOrte()
        Try
            ' Lists every place already used by a supplier. The placeholder row is added below in
            ' the same way as for the postcodes.
            Dim sql As String = "select distinct ort from t_em_versorger where len(ort) > 0"

            cbOrt.ValueMember = "ort"
            Dim dt As DataTable = m_datasource.RunQuery(sql)

            Dim dr As DataRow = dt.NewRow
            dr("ort") = "Bitte wählen"
            dt.Rows.InsertAt(dr, 0)

            cbOrt.DataSource = dt
        Catch ex As Exception
            MsgBox("Fehler beim laden der Orte. " + ex.Message)
        End Try
    End Sub
    Private Sub LoadComboAnsprechPlz()
        Try

            ' Same scheme as LoadComboPlz, but for the contact person's postcode column an_plz.
            Dim sql As String = "select distinct convert(nvarchar,an_plz) as an_plz from t_em_versorger where len(an_plz) > 0 order by an_plz"

            Dim dt As DataTable = m_datasource.RunQuery(sql)
            Dim dr As DataRow = dt.NewRow
            dr("an_plz") = "Bitte wählen"
            dt.Rows.InsertAt(dr, 0)

            cbAnsprechPLZ.ValueMember = "an_plz"
            cbAnsprechPLZ.DataSource = dt

        Catch ex As Exception
            MsgBox("Laden von PLZ(Ansprechpartner) fehlgeschlagen. " + ex.Message)
        End Try
    End Sub
    Private Sub LoadComboAnsprechOrte()
        Try
            ' an_ort is aliased to ort, so the placeholder row and ValueMember use the name "ort".
            Dim sql As String = "select distinct an_ort as ort from t_em_versorger where len(an_ort) > 0"
            Dim dt As DataTable = m_datasource.RunQuery(sql)
            Dim dr As DataRow = dt.NewRow
            dr("ort") = "Bitte wählen"
            dt.Rows.InsertAt(dr, 0)

            cbAnsprechOrt.ValueMember = "ort"
            cbAnsprechOrt.DataSource = dt
        Catch ex As Exception
            MsgBox("Fehler beim laden der Orte. " + ex.Message)
        End Try
    End Sub
    Private Sub pb1_Click(sender As Object, e As EventArgs) Handles pb1.Click
        Try
            ' Builds a dialog at run time that hosts the LookupBearbeiten control for the
            ' "Branche" lookup list. The dialog is sized to the control.
            Dim f As New Form With {
                .Icon = ucStammdaten.GetPlugInIcon(),
                .StartPosition = FormStartPosition.CenterParent
            }

            Dim item As New LookupBearbeiten(m_datasource, "Branche")
            f.Controls.Add(item)
            f.Height = item.Height + 20
            f.Width = item.Width
            item.Dock = DockStyle.Fill
            f.FormBorderStyle = FormBorderStyle.FixedDialog
            f.ShowDialog()

            ' Only a confirmed dialog reloads the Branche combo, so newly added branches show up.
            If f.DialogResult = DialogResult.OK Then
                FEnergieEdit.LoadLookupCombo("Branche", cbBranche, m_datasource, "short", "short")
            End If
            ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
            ' by hand.
            f.Dispose()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        Speichern()
    End Sub
    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        ' cmdSave.Enabled serves as the unsaved-changes flag. The change handlers set it and a
        ' successful Speichern clears it.
        If cmdSave.Enabled = True Then
            If MsgBox("Änderungen wurden noch nicht gespeichert. Wollen Sie vor dem Schließen speichern? ", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Speichern()
                ' Speichern leaves cmdSave enabled when validation fails or an exception occurs,
                ' so the form stays open for correction.
                If cmdSave.Enabled = True Then Exit Sub
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
                Exit Sub
            Else
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub
    Private Sub cmdAbschliessen_Click(sender As Object, e As EventArgs) Handles cmdAbschliessen.Click
        Speichern()
        ' Same success test as in cmdExit_Click: the dialog closes with OK only if Speichern
        ' cleared cmdSave.
        If cmdSave.Enabled = True Then Exit Sub
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub Speichern()
        Try

            Dim sql_Versorger As String = ""
            Dim sql_artikel As String = ""
            Dim branche As String = ""
            Dim plz As String = ""
            Dim ort As String = ""
            Dim anplz As String = ""
            Dim anort As String = ""

            Dim f_ErrorProvider As Boolean = True

            ' Each combo still showing the placeholder is saved as an empty string, so "Bitte
            ' wählen" never reaches the table.
            If cbBranche.Text <> "Bitte wählen" Then branche = cbBranche.Text
            If cbPlz.Text <> "Bitte wählen" Then plz = (cbPlz.Text)
            If cbOrt.Text <> "Bitte wählen" Then ort = cbOrt.Text
            If cbAnsprechOrt.Text <> "Bitte wählen" Then anort = cbAnsprechOrt.Text
            If cbAnsprechPLZ.Text <> "Bitte wählen" Then anplz = cbAnsprechPLZ.Text

            If m_Detail = True Then

                ' On a validation failure the supplier UPDATE is skipped and the save buttons stay
                ' enabled. The article loop below still runs.
                f_ErrorProvider = ErrorProvider()

                Dim double_value As Double = 0.0
                If tbGasHeizwertanpassungsfaktor.Text = String.Empty Then
                    double_value = 1
                Else
                    ' The text is converted with the current culture. For example, under a German
                    ' culture "1,05" becomes 1.05, and ToString gives "1,05" again, which the
                    ' Replace below turns into the SQL literal 1.05.
                    double_value = tbGasHeizwertanpassungsfaktor.Text
                End If

                ' Text values go through SqlText so embedded apostrophes are doubled inside the
                ' quoted literals. The factor is written unquoted as a number.
                sql_Versorger = "update t_em_versorger set kunden_nr='" & SqlText(tbKundenNr.Text) & "',[name]='" & SqlText(tbFirmenname.Text) & "',name2='" & SqlText(tbZusatz.Text) & "',adresse='" & SqlText(tbAdresse.Text) & "', plz='" & SqlText(plz) & "', ort='" & SqlText(ort) & "',land='" & SqlText(tbLand.Text) & "',"
                sql_Versorger = sql_Versorger & " tel='" & SqlText(tbTel.Text) & "',fax='" & SqlText(tbFax.Text) & "',mobil='" & SqlText(tbMobil.Text) & "',email='" & SqlText(tbEmail.Text) & "',ansprechperson='" & SqlText(tbAnsprech.Text) & "',an_adresse='" & SqlText(tbAnsprechAdresse.Text) & "',"
                sql_Versorger = sql_Versorger & " an_plz='" & SqlText(anplz) & "',an_ort='" & SqlText(anort) & "', an_land='" & SqlText(tbAnsprechLand.Text) & "', an_tel='" & SqlText(tbAnsprechTelefon.Text) & "',"
                sql_Versorger = sql_Versorger & " an_fax='" & SqlText(tbAnsprechFax.Text) & "',an_mobil='" & SqlText(tbAnsprechMobil.Text) & "',an_email='" & SqlText(tbAnsprechEmail.Text) & "',branche='" & SqlText(branche) & "',gasheizwertverbrauchsanpassungsfaktor=" & double_value.ToString().Replace(",", ".") & " where versorger_id =" & m_ID
            Else
                ' Short form that only updates customer number, name and name2, with no validation
                ' (f_ErrorProvider stays True).
                sql_Versorger = "update t_em_versorger set kunden_nr='" & SqlText(tbKundenNr.Text) & "',[name]='" & SqlText(tbFirmenname.Text) & "',name2='" & SqlText(tbZusatz.Text) & "' where versorger_id =" & m_ID
            End If

            If f_ErrorProvider = True Then
                If Not (sql_Versorger = String.Empty) Then m_datasource.ExcecuteNonQuery(sql_Versorger)
            End If

            'Related Artikel-Text(s) runternudeln...
            For Each dr As DataRow In m_dt_artikel.Rows

                Dim strSQLString As String = ""
                Dim flag As Boolean = False

                ' Only Modified rows produce a statement. Added and deleted article texts are
                ' already written by cmdHinzufuegen_Click and dgArtikel_CellContentClick.
                Select Case dr.RowState
                    Case DataRowState.Deleted

                    Case DataRowState.Added

                    Case DataRowState.Modified
                        strSQLString = "update t_em_artikel_text set av_name='" & SqlText(dr("av_name").ToString) & "' where av_id=" & dr("av_id")
                        flag = True
                End Select

                ' A connection is opened and closed for each modified row. The Finally block
                ' closes it even when ExecuteNonQuery throws, and the exception then reaches the
                ' outer catch, so rows written before that point stay written.
                If flag = True AndAlso m_datasource.OpenConnection() Then
                    Dim sqlAction As DbCommand = m_datasource.Connection.CreateCommand()

                    Try
                        sqlAction.CommandText = strSQLString
                        sqlAction.ExecuteNonQuery()
                    Finally
                        sqlAction.Dispose()
                        m_datasource.CloseConnection()
                    End Try
                End If
            Next
            ' Clearing the buttons marks the form as saved, and the close handlers rely on that to
            ' decide whether to close.
            If f_ErrorProvider = True Then
                cmdSave.Enabled = False
                cmdAbschliessen.Enabled = False
            End If
        Catch ex As Exception
            MsgBox("Fehler beim speichern des Datensatzes", MsgBoxStyle.Exclamation)
            Me.DialogResult = Windows.Forms.DialogResult.No
        End Try
    End Sub
    ''' <summary>
    ''' Doubles each apostrophe so a value stays inside its quoted SQL literal, for example O'Brien
    ''' becomes O''Brien. Nothing becomes an empty string.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        If value Is Nothing Then Return String.Empty
        Return value.Replace("'", "''")
    End Function
    ''' <summary>
    ''' Returns False on the first blocking error and marks the control in Error1. A passed check
    ''' clears its mark.
    ''' </summary>
    Private Function ErrorProvider() As Boolean
        Try
            If tbFirmenname.Text.ToString = String.Empty Then
                Error1.SetError(tbFirmenname, "Firmenname muss eingegeben werden.")
                Return False
            Else
                Error1.SetError(tbFirmenname, "")
            End If

            ' A non-numeric postcode blocks saving. A numeric postcode of the wrong length, e.g.
            ' "12345", only shows the four-digit hint and validation goes on. An empty text also
            ' gets that hint, since its length 0 is not 4.
            If (IsNumeric(cbPlz.Text)) OrElse (cbPlz.Text.ToString = String.Empty) OrElse ((cbPlz.Text) = "Bitte wählen") Then

                If cbPlz.Text.ToString.Length = 4 OrElse cbPlz.Text = "Bitte wählen" Then
                    Error1.SetError(cbPlz, "")
                Else
                    Error1.SetError(cbPlz, "PLZ darf nur 4 Stellen haben!")
                End If
            Else
                Error1.SetError(cbPlz, "PLZ muss numerisch sein")
                Return False
            End If

            ' Same rules for the contact postcode, with its own message for non-numeric input.
            If (IsNumeric(cbAnsprechPLZ.Text)) OrElse (cbAnsprechPLZ.Text.ToString = String.Empty) OrElse ((cbAnsprechPLZ.Text) = "Bitte wählen") Then

                If cbAnsprechPLZ.Text.ToString.Length = 4 OrElse cbAnsprechPLZ.Text = "Bitte wählen" Then
                    Error1.SetError(cbAnsprechPLZ, "")
                Else
                    Error1.SetError(cbAnsprechPLZ, "PLZ darf nur 4 Stellen haben!")
                End If
            Else
                Error1.SetError(cbAnsprechPLZ, "PLZ für den Ansprechpartner muss numerisch sein")
                Return False
            End If

            ' AndAlso binds tighter than OrElse, so the factor passes if it is a number above zero
            ' or the box is empty. For example, "0" and "abc" both return False.
            If (IsNumeric(tbGasHeizwertanpassungsfaktor.Text) AndAlso (CDbl(tbGasHeizwertanpassungsfaktor.Text) > 0) OrElse (tbGasHeizwertanpassungsfaktor.Text = String.Empty)) Then
                Error1.SetError(tbGasHeizwertanpassungsfaktor, "")
            Else
                Error1.SetError(tbGasHeizwertanpassungsfaktor, "Faktor muss numerisch sein")
                Return False
            End If
            Return True
        Catch ex As Exception
            ' Any exception during validation counts as a failure, so nothing is written for the
            ' supplier row.
            Return False
        End Try

    End Function
    Private Sub LoadCBArtikel()
        Try
            ' Offers only articles that have no text for this supplier yet, so an article cannot
            ' be added twice for it. The display column joins the short and long names.
            Dim strSQL As String = "SELECT T_EM_ARTIKEL.ARTIKEL_ID, T_EM_ARTIKEL.KURZNAME, T_EM_ARTIKEL.NAME, kurzname + ' / ' + [name] as beideNamen FROM T_EM_ARTIKEL WHERE " &
                "(((T_EM_ARTIKEL.ARTIKEL_ID) NOT In (SELECT artikel_id FROM T_EM_ARTIKEL_TEXT WHERE versorger_id=" & m_ID & ")))"

            strSQL += " GROUP BY T_EM_ARTIKEL.ARTIKEL_ID, T_EM_ARTIKEL.KURZNAME, T_EM_ARTIKEL.NAME ORDER BY T_EM_ARTIKEL.KURZNAME"

            Dim dt As DataTable = m_datasource.RunQuery(strSQL)

            cbArtikelname.ValueMember = "artikel_id"
            cbArtikelname.DisplayMember = "beidenamen"

            Dim dr As DataRow = dt.NewRow
            ' The placeholder gets -1, which cmdHinzufuegen_Click and
            ' cbArtikelname_SelectedIndexChanged test for as "nothing selected".
            dr("artikel_ID") = "-1"
            dr("beidenamen") = "Bitte wählen"
            dt.Rows.InsertAt(dr, 0)
            cbArtikelname.DataSource = dt

        Catch ex As Exception

        End Try
    End Sub
    Private Sub LoadArtikel()
        Try

            ' Columns are not generated, so the grid shows only its designer-defined columns bound
            ' to this query's fields.
            dgArtikel.AutoGenerateColumns = False

            Dim dt As DataTable
            Dim strSQL As String = "SELECT T_EM_ARTIKEL_TEXT.AV_ID, T_EM_ARTIKEL_TEXT.ARTIKEL_ID, T_EM_ARTIKEL_TEXT.VERSORGER_ID, T_EM_ARTIKEL.KURZNAME, T_EM_ARTIKEL.NAME, T_EM_ARTIKEL_TEXT.AV_NAME " &
                "FROM T_EM_ARTIKEL_TEXT INNER JOIN T_EM_ARTIKEL ON T_EM_ARTIKEL_TEXT.ARTIKEL_ID = T_EM_ARTIKEL.ARTIKEL_ID "

            strSQL += " WHERE (((T_EM_ARTIKEL_TEXT.VERSORGER_ID)=" & m_ID & ")) ORDER BY T_EM_ARTIKEL.KURZNAME, T_EM_ARTIKEL_TEXT.AV_NAME"

            ' Replaces the table, which drops any pending edits held in the old table.
            ' UebernehmeAenderungen exists to carry those over after an insert.
            m_dt_artikel = m_datasource.RunQuery(strSQL)

            DataGridViewServiceProvider.Fill(dgArtikel, m_dt_artikel)

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Copies unsaved name edits from the previous article table into the reloaded one by matching
    ''' av_id. The copied rows become Modified, so a later Speichern still writes them.
    ''' </summary>
    Private Sub UebernehmeAenderungen(ByVal dtAlt As DataTable)
        If dtAlt Is Nothing Then Exit Sub
        For Each drAlt As DataRow In dtAlt.Rows
            If drAlt.RowState = DataRowState.Modified Then
                For Each drNeu As DataRow In m_dt_artikel.Rows
                    If drNeu.RowState <> DataRowState.Deleted AndAlso drNeu("av_id").Equals(drAlt("av_id")) Then drNeu("av_name") = drAlt("av_name")
                Next
            End If
        Next
    End Sub
    Private Sub cmdHinzufuegen_Click(sender As Object, e As EventArgs) Handles cmdHinzufuegen.Click
        Try
            ' SelectedValue is compared late-bound against -1, so the placeholder row blocks the
            ' insert, as does an empty supplier article name.
            If Not (tbArtikelnameDesVersorgers.Text = String.Empty) AndAlso cbArtikelname.SelectedValue <> -1 Then
                ' The insert runs immediately and does not wait for Speichern.
                Dim strSQLString As String = "insert into t_em_artikel_text(artikel_id,versorger_id,av_name) values(" & cbArtikelname.SelectedValue & "," & m_ID & ",'" & SqlText(tbArtikelnameDesVersorgers.Text) & "')"
                If m_datasource.OpenConnection Then
                    Dim sqlAction As DbCommand = m_datasource.Connection.CreateCommand()
                    sqlAction.CommandText = strSQLString
                    sqlAction.ExecuteNonQuery()
                    sqlAction.Dispose()
                    m_datasource.CloseConnection()
                End If

                tbArtikelnameDesVersorgers.Text = ""
                ' The old table is kept so its pending edits can be reapplied after LoadArtikel
                ' swaps in fresh rows that include the new entry.
                Dim dtAlt As DataTable = m_dt_artikel
                LoadArtikel()
                UebernehmeAenderungen(dtAlt)
                ' Reloading the combo removes the just linked article from the choices.
                LoadCBArtikel()
            Else
                MsgBox("Artikelname des Versorgers muss ausgefüllt sein und ein Artikelname muss ausgewählt werden.", MsgBoxStyle.Exclamation)
            End If

        Catch ex As Exception
            MsgBox("Fehler beim speichern!", MsgBoxStyle.Exclamation)
        End Try
    End Sub
    Private Sub dgArtikel_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgArtikel.CellContentClick
        Try
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
                Dim dr As DataGridViewRow = dgArtikel.Rows(e.RowIndex)

                'Löschknopf pressed
                Dim avID As Integer = dr.Cells("colid").Value
                ' Only the delete column acts, and only for writers who confirm. The DELETE runs
                ' at once, independent of Speichern.
                If dgArtikel.Columns(e.ColumnIndex).Name = colDelete.Name AndAlso m_secPolicy.AllowWrite AndAlso MsgBox("Wollen Sie wirklich löschen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    dgArtikel.Rows.Remove(dr)

                    Dim sql As String = "delete from t_em_artikel_text where av_id=" & avID

                    If m_datasource.OpenConnection Then
                        Dim sqlAction As DbCommand = m_datasource.Connection.CreateCommand
                        sqlAction.CommandText = sql
                        sqlAction.ExecuteNonQuery()
                        sqlAction.Dispose()
                        m_datasource.CloseConnection()
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Laden des Fenster", MsgBoxStyle.Exclamation)
        End Try
    End Sub
    Private Sub dgArtikel_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgArtikel.CellValueChanged
        ' Editing an article name in the grid enables only Speichern, for users allowed to
        ' write.
        If m_secPolicy.AllowWrite Then cmdSave.Enabled = True
    End Sub
    Private Sub cbArtikelname_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbArtikelname.SelectedIndexChanged
        Try
            ' Picking an article pre-fills the supplier's own name with the displayed "short /
            ' long" name. The placeholder clears the box.
            If cbArtikelname.SelectedValue <> -1 Then
                tbArtikelnameDesVersorgers.Text = cbArtikelname.Text
            Else
                tbArtikelnameDesVersorgers.Text = ""
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Ändern des Combowertes" & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Every edit of a supplier text field marks the form as unsaved, but only for users with write
    ''' rights.
    ''' </summary>
    Private Sub textboxen_TextChanged(sender As Object, e As EventArgs) Handles tbKundenNr.TextChanged, tbKundenNr.TextChanged, tbFirmenname.TextChanged, tbZusatz.TextChanged, tbAdresse.TextChanged, tbLand.TextChanged, tbTel.TextChanged, tbFax.TextChanged, tbMobil.TextChanged, _
        tbAnsprech.TextChanged, tbAnsprechAdresse.TextChanged, tbAnsprechLand.TextChanged, tbAnsprechTelefon.TextChanged, tbAnsprechFax.TextChanged, tbAnsprechMobil.TextChanged, tbAnsprechEmail.TextChanged, _
        tbEmail.TextChanged, tbGasHeizwertanpassungsfaktor.TextChanged
        If m_secPolicy.AllowWrite Then
            cmdSave.Enabled = True
            cmdAbschliessen.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Both TextChanged and SelectedIndexChanged are handled, so typing into a combo as well as
    ''' picking an entry enables saving.
    ''' </summary>
    Private Sub combos_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbBranche.SelectedIndexChanged, cbPlz.TextChanged, cbPlz.SelectedIndexChanged, cbOrt.TextChanged, cbOrt.SelectedIndexChanged, cbAnsprechPLZ.TextChanged, cbAnsprechPLZ.SelectedIndexChanged, cbAnsprechOrt.TextChanged, cbAnsprechOrt.SelectedIndexChanged
        If m_secPolicy.AllowWrite Then
            cmdSave.Enabled = True
            cmdAbschliessen.Enabled = True
        End If
    End Sub
End Class
