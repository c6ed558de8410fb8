Imports TORTERIO.XMLStructure
Imports ISH.XMLStructure.Commen
Imports System.ComponentModel
Imports System.Data.OleDb


Partial Public Class ucStammdaten
    Inherits System.Windows.Forms.UserControl

#Region "Datagrid Spalten"

    Private Sub ColumnsEnergietraegerEmission()

        ' Builds the grid for editing emission definitions. It adds name, description and unit
        ' columns bound to name, beschr and einheit, a delete icon column, and a read-only filler
        ' at the end that takes up the leftover width.
        AddTextboxColumnToDG(dgStamm, "colName", "Name", "name", 100, 200)
        AddTextboxColumnToDG(dgStamm, "colBeschr", "Beschreibung", "beschr", 250, 290)
        AddTextboxColumnToDG(dgStamm, "colEinheit", "Einheit", "einheit", 40, 180)
        ' colID is not created here. It must already be in dgStamm, and this line only rebinds it
        ' to the id field so that reads through colID return the definition key.
        dgStamm.Columns("colID").DataPropertyName = "id"
        dgAddDeleteColumn(dgStamm)
        ' The filler has an empty DataPropertyName, so it binds to no field and only stretches in
        ' Fill mode. It is added last so that it sits at the right edge.
        AddTextboxColumnToDG(dgStamm, "ColFill", "", "", 10, 10, DataGridViewAutoSizeColumnsMode.Fill, True)
        ' The heading and the add label are set together with the columns, so each grid layout
        ' carries its own captions.
        lbUeberschrift.Text = "Energieträger-Emissionen bearbeiten"
        lbAdd.Text = "Bezeichnung"

    End Sub

    ''' <summary>
    ''' Builds the grid for assigning emission factors to energy carriers. It shows a read-only
    ''' name, a hidden em_id, an editable factor, edit and delete icons, a read-only count of
    ''' assigned suppliers, a filler and a hidden id.
    ''' </summary>
    Private Sub ColumsnEnergietraegerEmissionZuweisung()

        AddTextboxColumnToDG(dgStamm, "colName", "Name", "name", 100, 300, , True)
        ' The column is hidden but still bound, so each row's em_id stays readable from the grid
        ' cells.
        AddTextboxColumnToDG(dgStamm, "colEMID", "EMID", "em_id", 100, 100, , True, False)
        ' In this view colID carries ent_id, the carrier key. The row's own id goes to the hidden
        ' colAutoID that is added at the end.
        dgStamm.Columns("colID").DataPropertyName = "ent_id"
        lbUeberschrift.Text = "Energieträger-Emissionen zuweisen"
        ' Faktor is the only editable field in this layout, and maxlength 10 caps input at ten
        ' characters.
        AddTextboxColumnToDG(dgStamm, "colFaktor", "Faktor", "faktor", 10, 50)
        dgAddEditColumn(dgStamm)
        dgAddDeleteColumn(dgStamm)
        AddTextboxColumnToDG(dgStamm, "ColAnzahl", "zugewiesene Versorger", "count2", 10, 85, , True)

        AddTextboxColumnToDG(dgStamm, "ColFill", "", "", 10, 10, DataGridViewAutoSizeColumnsMode.Fill, True)
        ' This column is added after the filler, but it is invisible and takes no space, so the
        ' filler still ends the visible columns.
        AddTextboxColumnToDG(dgStamm, "colAutoID", "", "id", 100, 100, , True, False)

    End Sub

    ''' <summary>
    ''' Grid for counter editors: a read-only Bear_ID, editable text of up to 250 characters, a
    ''' delete icon and a filler.
    ''' </summary>
    Private Sub ColumnsBearbeiterZaehler()
        AddTextboxColumnToDG(dgStamm, "colbearID", "Id", "Bear_ID", 50, 30, , True)
        AddTextboxColumnToDG(dgStamm, "colName", "Bearbeiter Text", "bearbeiter_text", 250, 200)
        dgAddDeleteColumn(dgStamm)
        AddTextboxColumnToDG(dgStamm, "ColFill", "", "", 10, 10, DataGridViewAutoSizeColumnsMode.Fill, True)

    End Sub

    ''' <summary>
    ''' Grid linking properties to EBB areas: a read-only property name and Lieg-ID, an editable
    ''' Obj-ID, a combo that chooses the area, a hidden EBB_ID, a delete icon and a filler.
    ''' </summary>
    Private Sub ColumnsLiegenschaft2Ebb()
        AddTextboxColumnToDG(dgStamm, "colWirtschaftskoerper", "Wirtschaftskörper", "wirtschaftskoerper", 10, 180, , True)
        AddTextboxColumnToDG(dgStamm, "colLiegID", "Lieg-ID", "LIEG_ID", 6, 70, , True)
        ' AllCellsExceptHeader sizes the column to its widest cell, so the width of 70 passed just
        ' above is overridden.
        dgStamm.Columns("colLiegID").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCellsExceptHeader
        ' maxlength 3 limits the object number to three typed characters, e.g. 001.
        AddTextboxColumnToDG(dgStamm, "colObjID", "Obj-ID", "obj_ID", 3, 70)
        dgStamm.Columns("colObjID").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCellsExceptHeader

        Dim dgc As New DataGridViewComboBoxColumn
        ' len(bezeichnung) > 0 already drops null and empty names, so the case expression only
        ' shapes the output column. The list is sorted by name for the drop-down.
        Dim sqlEbb As String = "select ebb_id, case when bezeichnung is null then '' else bezeichnung end as bezeichnung from t_em_ebb where len(bezeichnung) > 0 order by bezeichnung   "

        ' The area list is read once, when the columns are built. Areas added later appear only
        ' after the columns are built again.
        Dim dtEbb As DataTable = m_datasource.RunQuery(sqlEbb)
        dgc.Name = "colZuweisen"
        dgc.HeaderText = "Zuweisen zu Ebb-Bereich"

        dgc.DisplayMember = "bezeichnung"
        dgc.ValueMember = "ebb_id"
        ' The combo displays bezeichnung and writes the chosen ebb_id back into the bound row's
        ' ebb_id field, so changing the selection edits that row.
        dgc.DataPropertyName = "ebb_id"
        ' Width is an Integer, and VB converts the string "380" to 380 implicitly.
        dgc.Width = "380"
        dgc.DataSource = dtEbb

        dgc.SortMode = DataGridViewColumnSortMode.Automatic

        dgStamm.Columns.Add(dgc)

        ' This column binds EBB_ID and the combo binds ebb_id. DataTable column lookup ignores
        ' case when the name is unique, so both show the same field.
        AddTextboxColumnToDG(dgStamm, "colEBBID", "EbbID", "EBB_ID", 10, 50, , True, False)
        dgStamm.Columns("colID").DataPropertyName = "ID"

        dgAddDeleteColumn(dgStamm)
        AddTextboxColumnToDG(dgStamm, "ColFill", "", "", 10, 10, DataGridViewAutoSizeColumnsMode.Fill, True)


    End Sub

    ''' <summary>
    ''' Grid for checking EBB ids against properties: a read-only id and description, then a combo
    ''' to pick a property. There is no delete column or filler; colEBBBez fills the width itself.
    ''' </summary>
    Private Sub ColumsnEBBIDLIEGPruef()
        AddTextboxColumnToDG(dgStamm, "colEBBID", "EBB-ID", "ebb_id", 10, 50, , True)
        AddTextboxColumnToDG(dgStamm, "colEBBBez", "Bezeichnung", "bezeichnung", 200, 300, DataGridViewAutoSizeColumnsMode.Fill, True)
        Dim dgc As New DataGridViewComboBoxColumn
        ' The combo's value and bound field is liegid_neu, so a selection writes into the row's
        ' liegid_neu. The display text joins name and id, e.g. name Nord with id 12 shows as Nord
        ' (12).
        Dim sql As String = "select liegid,liegid as liegid_neu,wirtschaftskoerper + ' (' + LIEGID + ')' as wirtschaftskoerper from t_liegenschaft  order by wirtschaftskoerper"
        Dim dt As DataTable = m_datasource.RunQuery(sql)
        dgc.Name = "colZuweisen"
        dgc.HeaderText = "Zuweisen zu Liegenschaft"
        dgc.DisplayMember = "wirtschaftskoerper"
        dgc.ValueMember = "liegid_neu"
        dgc.DataPropertyName = "liegid_neu"
        dgc.Width = "380"
        dgc.DataSource = dt

        dgc.SortMode = DataGridViewColumnSortMode.Automatic

        dgStamm.Columns.Add(dgc)
    End Sub

#End Region

    ''' <summary>
    ''' Creates one text column from the arguments and appends it, so the order of calls sets the
    ''' column order from left to right. When omitted, the options default to no auto-size,
    ''' editable, visible, no format and middle-left alignment.
    ''' </summary>
    Public Shared Sub AddTextboxColumnToDG(dg As DataGridView, Spaltenname As String, Headertext As String, Datenfeldname As String, maxlenght As Integer, Spaltenbreite As Integer, Optional auffuellen As DataGridViewAutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None, Optional onlyread As Boolean = False, Optional Visible As Boolean = True,
                              Optional FormatStyle As String = "", Optional Ausrichtung As DataGridViewContentAlignment = DataGridViewContentAlignment.MiddleLeft)
        Dim spalte As New DataGridViewTextBoxColumn
        ' MaxInputLength limits only typing in the cell. Values loaded from the data source may be
        ' longer.
        spalte.MaxInputLength = maxlenght
        spalte.Width = Spaltenbreite
        spalte.Name = Spaltenname
        spalte.HeaderText = Headertext
        spalte.DataPropertyName = Datenfeldname
        ' auffuellen is of the grid-wide enum type and is converted by its underlying value into
        ' the column's AutoSizeMode.
        spalte.AutoSizeMode = auffuellen
        spalte.ReadOnly = onlyread
        spalte.Visible = Visible

        ' With an empty format string, the default cell style format is left as it is.
        If FormatStyle <> String.Empty Then
            spalte.DefaultCellStyle.Format = FormatStyle
        End If
        spalte.DefaultCellStyle.Alignment = Ausrichtung
        dg.Columns.Add(spalte)
    End Sub


    ''' <summary>
    ''' Appends a 30-pixel image column named colDelete, with an empty header and no bound field,
    ''' that shows the delete icon in every row.
    ''' </summary>
    Public Shared Sub dgAddDeleteColumn(dg As DataGridView)
        Dim ImageColumn As New DataGridViewImageColumn

        ImageColumn.Image = My.Resources.Resources.i_del
        ImageColumn.Name = "colDelete"
        ImageColumn.Width = 30
        ImageColumn.HeaderText = ""
        dg.Columns.Add(ImageColumn)
    End Sub


    ''' <summary>
    ''' Same as the delete column, but named colEdit and showing the edit icon.
    ''' </summary>
    Public Shared Sub dgAddEditColumn(dg As DataGridView)
        Dim ImageColumn As New DataGridViewImageColumn

        ImageColumn.Image = My.Resources.Resources.i_edit
        ImageColumn.Name = "colEdit"
        ImageColumn.Width = 30
        ImageColumn.HeaderText = ""
        dg.Columns.Add(ImageColumn)
    End Sub

    ''' <summary>
    ''' Checks the required inputs for the current m_mode, then calls the matching Insert method.
    ''' Branches that set bOK share the success handling at the end.
    ''' </summary>
    Private Sub cmdAdd_Click(sender As Object, e As EventArgs) Handles cmdAdd.Click
        Try

            ' A non-blank tbAdd is required except in ArtikelPreise, Heizgradtage and
            ' Liegenschaft2Ebb, which take their input from other controls or a dialog. Or does
            ' not short-circuit, so every comparison is evaluated.
            If Trim(tbAdd.Text.ToString) <> String.Empty Or m_mode = ModeEnum.ArtikelPreise Or m_mode = ModeEnum.Heizgradtage Or m_mode = ModeEnum.Liegenschaft2Ebb Then

                Dim bOK As Boolean
                ' In EBB mode the loaded view decides the action: ebbtypen creates a new group,
                ' and ebb adds a type to the group chosen in cbGruppe.
                If m_mode = ModeEnum.EBB Then
                    If m_StammdatenLaden = StammdatenLaden.ebbtypen Then
                        ' The result of InsertEbbTyp is not stored, so bOK stays False and the
                        ' shared success block does not run for this branch.
                        InsertEbbTyp()
                        GoToEintrag("colGruppe", tbAdd.Text, dgStamm)
                    ElseIf m_StammdatenLaden = StammdatenLaden.ebb Then
                        ' "Bitte wählen" is the placeholder entry, so selecting it counts as no
                        ' group chosen.
                        If cbGruppe.Text <> String.Empty AndAlso cbGruppe.Text <> "Bitte wählen" Then
                            bOK = InsertEbb()
                            If bOK Then
                                ' This is the only branch here that raises DataModified itself.
                                RaiseEvent DataModified(Me, EventArgs.Empty)
                                GoToEintrag("colBez", tbAdd.Text, dgStamm)

                            Else
                                MsgBox("Eintrag nicht erfolgreich", vbInformation)
                            End If

                        Else
                            MsgBox("Bitte wählen Sie eine Gruppe aus!", vbExclamation)
                        End If
                    End If
                ElseIf m_mode = ModeEnum.Bezug Then

                    If tbZweiteTb.Text <> String.Empty Then
                        bOK = InsertBezug()
                    Else
                        MsgBox("Bitte geben Sie eine Abkürzung ein!", vbInformation)
                    End If

                ElseIf m_mode = ModeEnum.Energietraeger Then
                    ' SelectedValue is compared late-bound with the string "-1", the placeholder
                    ' value.
                    If cbGruppe.Text <> String.Empty AndAlso cbGruppe.SelectedValue <> "-1" Then
                        bOK = InsertEnergie()
                    Else
                        MsgBox("Bitte wählen Sie eine Tarifgruppe aus!", vbExclamation)
                    End If
                ElseIf m_mode = ModeEnum.EnergietraegerGruppen Then
                    If tbZweiteTb.Text <> String.Empty AndAlso tbAbk.Text <> String.Empty Then
                        bOK = InsertEnergieGruppen()
                    Else
                        MsgBox("Bitte füllen Sie alle Textboxen aus.", vbCritical)
                    End If

                ElseIf m_mode = ModeEnum.EnergietraegerEinheiten Then
                    If tbZweiteTb.Text <> String.Empty AndAlso tbAbk.Text <> String.Empty Then
                        bOK = InsertEnergieEinheiten()
                    Else
                        MsgBox("Bitte füllen Sie alle Textboxen aus.", vbCritical)
                    End If
                ElseIf m_mode = ModeEnum.EnergietraegerEmission Then
                    If tbZweiteTb.Text <> String.Empty AndAlso tbAbk.Text <> String.Empty Then
                        bOK = InsertEnergieEmission()
                    Else
                        MsgBox("Bitte füllen Sie alle Textboxen aus.", vbCritical)
                    End If

                ElseIf m_mode = ModeEnum.EnergietraegerEmissionZuweisung Then

                    ' After confirmation, replaces all factors of the year typed in tbAdd with
                    ' copies of the year chosen in cbAdresse. AndAlso makes the question appear
                    ' only for a numeric entry. Example: tbAdd 2024 and cbAdresse 2023 delete the
                    ' 2024 rows, then re-insert every 2023 row with jahr 2024.
                    If IsNumeric(tbAdd.Text) AndAlso tbAdd.Text <> String.Empty AndAlso MsgBox("Daten vom Jahr " & tbAdd.Text & " werden gelöscht und durch die Werte aus dem Jahr " & cbAdresse.SelectedItem & " ersetzt", vbYesNo + vbQuestion) = vbYes Then

                        ' When both years are equal, the delete below would remove the source rows
                        ' before they are read, so this case is refused.
                        If tbAdd.Text <> cbAdresse.SelectedItem Then

                            Dim sql As String

                            ' The target year is emptied before the source is read, so repeating
                            ' the copy does not add duplicates.
                            sql = "delete from t_em_emission where jahr='" & tbAdd.Text & "'"
                            m_datasource.ExcecuteNonQuery(sql)
                            sql = "select * from t_em_emission where jahr='" & cbAdresse.SelectedItem & "'"
                            Dim dt As DataTable = m_datasource.RunQuery(sql)


                            For Each dr As DataRow In dt.Rows
                                ' Replace turns a decimal comma into a point, e.g. 0,25 becomes
                                ' 0.25, so the SQL literal is read as a number. jahr is written
                                ' unquoted here but quoted in the supplier insert below.
                                Dim sqlinsert As String = "insert into t_em_emission (em_id,ent_id,faktor,jahr) values(" & dr.Item("em_id") & "," & dr.Item("ent_id") & "," & dr.Item("faktor").ToString.Replace(",", ".") & "," & tbAdd.Text & ") "
                                m_datasource.ExcecuteNonQuery(sqlinsert)
                            Next

                            ' Supplier-specific factors are copied the same way, after the general
                            ' ones. This branch never sets bOK, so no success message appears.
                            sql = "delete from t_em_emission_versorger where jahr='" & tbAdd.Text & "'"
                            m_datasource.ExcecuteNonQuery(sql)
                            sql = "select * from t_em_emission_versorger where jahr='" & cbAdresse.SelectedItem & "'"
                            dt = m_datasource.RunQuery(sql)


                            For Each dr As DataRow In dt.Rows
                                Dim sqlinsert As String = "insert into t_em_emission_versorger (ent_id,versorger_id,faktor,jahr,em_id) values(" & dr.Item("ent_id") & "," & dr.Item("versorger_id") & "," & dr.Item("faktor").ToString.Replace(",", ".") & ",'" & tbAdd.Text & "'," & dr.Item("em_id") & ") "
                                m_datasource.ExcecuteNonQuery(sqlinsert)
                            Next
                        Else
                            MsgBox("Ausgewähltes Jahr und Kopiejahr dürfen nicht gleich sein.", vbInformation)
                        End If


                    End If

                ElseIf m_mode = ModeEnum.Heizgradtage Then


                    ' The year in cbGruppe must be numeric, four characters long and positive:
                    ' 2023 passes, while 123 fails the length check.
                    If cbAdresse.Text <> "Bitte wählen" AndAlso cbGruppe.Text <> "Bitte wählen" AndAlso cbGruppe.Text.ToString.Length = 4 AndAlso IsNumeric(cbGruppe.Text) AndAlso cbGruppe.Text > 0 Then
                        bOK = InsertHeizgradtag()
                    Else
                        MsgBox("Adresse muss ausgefüllt werden.  " & vbNewLine & "Jahr muss ein gültiger Wert sein!", vbInformation)
                    End If

                ElseIf m_mode = ModeEnum.Versorger Then
                    ' Supplier mode checks nothing beyond the non-blank tbAdd.
                    bOK = InsertVersorger()
                ElseIf m_mode = ModeEnum.Vertraege Then
                    If cbGruppe.SelectedValue <> "-1" Then
                        If tbZweiteTb.Text <> String.Empty Then
                            bOK = InsertVertraege()
                        Else
                            MsgBox("Vertragsnummer muss ausgefüllt sein!", vbExclamation)
                        End If
                    Else
                        MsgBox("Bitte wählen Sie einen Versorger aus.", vbExclamation)

                    End If
                ElseIf m_mode = ModeEnum.TarifArikel Then
                    If tbZweiteTb.Text <> String.Empty Then
                        ' Unlike the other Insert calls, InsertTarifArtikel gets its inputs as
                        ' arguments, including m_grpid and the area filter value, and the grid is
                        ' reloaded here.
                        bOK = InsertTarifArtikel(m_datasource, tbAdd.Text.ToString, m_grpid, tbZweiteTb.Text.ToString, cmbBereichsFilter.SelectedValue)
                        If bOK Then
                            Call LoadDG()
                        End If
                    Else
                        MsgBox("Kurzbezeichnung muss ausgefüllt werden", vbExclamation)
                    End If
                ElseIf m_mode = ModeEnum.TarifeModelle Then
                    If tbZweiteTb.Text <> String.Empty Then
                        bOK = InsertTarifModelle()
                    Else
                        MsgBox("Abkürzung muss ausgefüllt werden!", vbExclamation)
                    End If
                ElseIf m_mode = ModeEnum.ArtikelPreise Then

                    ' Opens the price editor for a new record. The grid and the price combos
                    ' reload only when the dialog returns OK, and Using disposes the dialog
                    ' afterwards.
                    Using naPreis As New FArtikelPreisEdit(m_datasource, 0, m_grpid, StatusEnum.neu, 0)
                        naPreis.Icon = GetPlugInIcon()
                        naPreis.StartPosition = FormStartPosition.CenterParent

                        naPreis.ShowDialog()
                        If naPreis.DialogResult = DialogResult.OK Then
                            Call LoadDG()
                            LoadCombosArtikelPreise()
                        End If
                    End Using

                ElseIf m_mode = ModeEnum.BearbeiterZaehler Then
                    bOK = InsertBearbeiter()
                ElseIf m_mode = ModeEnum.Liegenschaft2Ebb Then
                    ' Both combos must hold a real selection rather than -1, and ObjID must be
                    ' numeric and above 0. For example, 001 passes as 1.
                    If cbGruppe.SelectedValue <> -1 AndAlso cbAdresse.SelectedValue <> -1 Then

                        If IsNumeric(tbZweiteTb.Text) AndAlso tbZweiteTb.Text > 0 Then
                            bOK = InsertLiegenschaft2Ebb()
                        Else
                            MsgBox("ObjID muss eine Zahl und größer 0 sein(z.B 001)!", vbExclamation)
                        End If
                    Else
                        MsgBox("Standort und EBB-Bereich müssen ausgewählt werden!", vbInformation)
                    End If

                End If

                ' Clears the three inputs and disables cmdSave and cmdClose, matching the state
                ' after a grid save.
                If bOK Then
                    tbAdd.Text = ""
                    tbZweiteTb.Text = ""
                    tbAbk.Text = ""
                    MsgBox("Speicherung erfolgreich.", vbInformation)
                    cmdSave.Enabled = False
                    cmdClose.Enabled = False
                End If

            Else
                MsgBox("Bitte geben Sie eine Bezeichnung ein!", vbExclamation)
                tbAdd.Focus()
            End If
        Catch ex As Exception
            ' Any exception from the Insert calls or the year-copy statements ends here as a
            ' message. Statements that ran before the exception stay in effect.
            MsgBox(ex.Message, vbCritical)
        End Try
    End Sub


End Class
