' Handles the grid events of the master-data control: clicks on action columns of dgStamm delete,
' edit or open documents for the clicked row, typed edits are either written straight to the
' database or mark the control as dirty, and cell validation rejects certain values. Every branch
' is chosen by m_mode, so one grid serves many kinds of master data. Dialogs opened here share the
' data source and the icon copy from GetPlugInIcon, and most of them call LoadDG after they close
' so the grid shows the new state. The cmdSave/cmdClose enabled state works as the shared dirty
' flag: typed edits set it, deletes clear it, and editing in a dialog is refused while it is set.
' A filter text box re-filters the list as the user types and also through a 100 ms quiet-period
' timer check.
Imports TORTERIO
Imports TORTERIO.XMLStructure
Imports TORTERIO.PlugInLib
Imports TORTERIO.Secure.Interface
Imports TORTERIO.Secure.TORTERIOSecure

Partial Public Class ucStammdaten
    Inherits System.Windows.Forms.UserControl

#Region "Member"
#End Region

    ''' <summary>
    ''' Native call that frees an icon handle; GetPlugInIcon needs it because GetHicon allocates a
    ''' handle that the garbage collector never releases.
    ''' </summary>
    Private Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As Boolean

    ''' <summary>
    ''' Returns a copy of the plug-in icon that owns its own handle.
    ''' </summary>
    Friend Shared Function GetPlugInIcon() As System.Drawing.Icon
        ' GetHicon creates a new unmanaged icon handle on each call. Icon.FromHandle only wraps
        ' that handle without owning it, so the Clone below makes an Icon that holds its own copy,
        ' and the Finally block destroys the temporary handle whether or not cloning succeeds.
        Dim hIcon As IntPtr = My.Resources.PlugInIcon.GetHicon
        Try
            Return CType(System.Drawing.Icon.FromHandle(hIcon).Clone(), System.Drawing.Icon)
        Finally
            DestroyIcon(hIcon)
        End Try
    End Function

    ''' <summary>
    ''' Dispatches a click in a grid cell by the name of the clicked column and by m_mode; clicks on
    ''' headers (index -1) are ignored, and any exception is shown to the user instead of
    ''' propagating.
    ''' </summary>
    Private Sub dgStamm_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgStamm.CellContentClick
        Try
            ' The document path is read on every click, before the column is known, and is used
            ' only by the document-column branches below.
            Dim DokPfad As String = PropertyService.Get("RKVView.Energiemanagement.DokPfad", "D:\Temp\Energie")
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then

                Dim value As DataGridViewRow = dgStamm.Rows(e.RowIndex)

                ' Recorded on every valid click, whatever column was hit, before any delete or
                ' reload runs, so these fields hold the clicked row's ID and scroll position even
                ' after the grid is rebuilt.
                Me.m_LastSelected_ID = CInt(value.Cells("colID").Value)
                Me.m_FirstVisibleRowIndex = dgStamm.FirstDisplayedScrollingRowIndex

                Dim id As Integer = CInt(value.Cells("colid").Value)

                'Löschen
                If dgStamm.Columns(e.ColumnIndex).Name = "colDelete" Then
                    ' Deleting needs write permission; without it the click does nothing at all,
                    ' with no message.
                    If Me.m_SecPolicy.AllowWrite Then
                        Dim msg As String = ""
                        ' The three assignment modes get a different wording because there the row
                        ' is a link between records, not a record of its own.
                        If Me.m_mode = ModeEnum.EnergietraegerGruppenZuweisung OrElse Me.m_mode = ModeEnum.EnergietraegerEinheitenZuweisung OrElse Me.m_mode = ModeEnum.EnergietraegerEmissionZuweisung Then
                            msg = "Wollen Sie die Zuweisung wirklich löschen? "
                        Else
                            msg = "Wollen Sie den Eintrag wirklich löschen?"
                        End If


                        ' Adding the integer values of YesNo and Question combines both flags into
                        ' one style, giving a yes/no box with a question icon.
                        If MsgBox(msg, CType(CType(MsgBoxStyle.YesNo, Integer) + CType(MsgBoxStyle.Question, Integer), MsgBoxStyle)) = MsgBoxResult.Yes Then
                            'hier bei Abfrage des Parameters für EBB oder Tarife
                            If Me.m_mode = ModeEnum.EBB Then
                                DeleteEBB(id)
                            ElseIf Me.m_mode = ModeEnum.Bezug Then
                                DeleteBezug(id)
                            ElseIf Me.m_mode = ModeEnum.Energietraeger Then
                                DeleteEnergie(id)
                            ElseIf Me.m_mode = ModeEnum.Heizgradtage Then
                                ' Degree-day rows are keyed by address and year taken from the row
                                ' cells, not by the ID column.
                                DeleteHeizgradtag(CStr(value.Cells("colAdresse").Value), CInt(value.Cells("colJahr").Value))
                            ElseIf Me.m_mode = ModeEnum.Versorger Then
                                DeleteVersorger(id)
                            ElseIf Me.m_mode = ModeEnum.Vertraege Then
                                DeleteVertraege(id)
                            ElseIf Me.m_mode = ModeEnum.TarifArikel Then
                                DeleteTarifArtikel(id)
                            ElseIf Me.m_mode = ModeEnum.TarifeModelle Then
                                DeleteTarifModelle(id)
                            ElseIf Me.m_mode = ModeEnum.ArtikelPreise Then
                                ' Only this mode reloads the grid here, and only when the delete
                                ' reports success.
                                If DeleteArtikelPreis(m_datasource, id) = True Then
                                    LoadDG()
                                End If
                            ElseIf Me.m_mode = ModeEnum.EnergietraegerGruppen Then
                                DeleteEnergieGruppen(id)
                            ElseIf Me.m_mode = ModeEnum.EnergietraegerGruppenZuweisung Then
                                ' The two group/unit assignment deletes take the grouping key from
                                ' cbGruppe's selected value together with the row ID, so the
                                ' selection in the combo box decides which link is removed.
                                DeleteEnergieGruppenZuweisung(CType(Me.cbGruppe.SelectedValue, Integer), id)
                            ElseIf Me.m_mode = ModeEnum.EnergietraegerEinheiten Then
                                DeleteEnergieEinheiten(id)
                            ElseIf Me.m_mode = ModeEnum.EnergietraegerEinheitenZuweisung Then
                                DeleteEnergieEinheitenZuweisung(CType(Me.cbGruppe.SelectedValue, Integer), id)
                            ElseIf Me.m_mode = ModeEnum.EnergietraegerEmission Then
                                DeleteEnergieEmission(id)
                            ElseIf Me.m_mode = ModeEnum.EnergietraegerEmissionZuweisung Then
                                ' Emission assignments use the row's colAutoID cell as the first
                                ' key instead of the combo box.
                                DeleteEnergieEmissionZuweisung(CInt(value.Cells("colAutoID").Value), id)
                            ElseIf Me.m_mode = ModeEnum.BearbeiterZaehler Then
                                ' Editor rows are deleted by the colbearID cell; the id read above
                                ' is not used for this mode.
                                DeleteBearbeiter(CInt(value.Cells("colbearID").Value))
                            ElseIf Me.m_mode = ModeEnum.Liegenschaft2Ebb Then
                                DeleteLiegenschaft2Ebb(id)
                            End If
                            ' Runs after any confirmed delete, including a mode with no matching
                            ' branch, and clears the dirty state so the control no longer offers
                            ' Save or Close.
                            Me.cmdSave.Enabled = False
                            Me.cmdClose.Enabled = False
                        End If
                    End If
                ElseIf dgStamm.Columns(e.ColumnIndex).Name = "colEdit" Then
                    'Seperates bearbeiten
                    If Me.cmdSave.Enabled = False Then
                        ' Every branch follows the same pattern: build the dialog for the row ID,
                        ' give it its own icon copy, show it modally centered on the parent,
                        ' reload the grid only on DialogResult.OK, then dispose it.
                        If Me.m_mode = ModeEnum.Energietraeger Then
                            Dim frmEnergieEdit As New FEnergieEdit(Me.m_datasource, id)
                            frmEnergieEdit.Icon = GetPlugInIcon()
                            frmEnergieEdit.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
                            frmEnergieEdit.StartPosition = FormStartPosition.CenterParent
                            frmEnergieEdit.ShowDialog()
                            ' The grid is only reloaded when the dialog confirms.
                            If frmEnergieEdit.DialogResult = DialogResult.OK Then
                                LoadDG()
                            End If
                            frmEnergieEdit.Dispose()
                        ElseIf Me.m_mode = ModeEnum.Versorger Then
                            Dim frmVersorgerEdit As New FVersorgerEdit(Me.m_datasource, id, True)
                            frmVersorgerEdit.Icon = GetPlugInIcon()
                            frmVersorgerEdit.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
                            frmVersorgerEdit.StartPosition = FormStartPosition.CenterParent
                            frmVersorgerEdit.ShowDialog()
                            If frmVersorgerEdit.DialogResult = DialogResult.OK Then
                                LoadDG()
                            End If
                            frmVersorgerEdit.Dispose()
                        ElseIf Me.m_mode = ModeEnum.Vertraege Then
                            Dim fVertragEdit As New FVertrag(Me.m_datasource, id)
                            fVertragEdit.Icon = GetPlugInIcon()
                            fVertragEdit.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
                            fVertragEdit.StartPosition = FormStartPosition.CenterParent
                            fVertragEdit.ShowDialog()
                            If fVertragEdit.DialogResult = DialogResult.OK Then
                                LoadDG()
                            End If
                            fVertragEdit.Dispose()
                        ElseIf Me.m_mode = ModeEnum.TarifArikel Then
                            Dim fTarifArtEdit As New FArtikelEdit(Me.m_datasource, id, Me.m_grpid)
                            fTarifArtEdit.Icon = GetPlugInIcon()
                            fTarifArtEdit.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
                            fTarifArtEdit.StartPosition = FormStartPosition.CenterParent
                            fTarifArtEdit.ShowDialog()
                            If fTarifArtEdit.DialogResult = DialogResult.OK Then
                                LoadDG()
                            End If
                            fTarifArtEdit.Dispose()
                        ElseIf Me.m_mode = ModeEnum.TarifeModelle Then
                            Dim fTarifArtEdit As New FModellEdit(Me.m_datasource, id, Me.m_grpid)
                            fTarifArtEdit.Icon = GetPlugInIcon()
                            fTarifArtEdit.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
                            fTarifArtEdit.StartPosition = FormStartPosition.CenterParent
                            fTarifArtEdit.ShowDialog()
                            If fTarifArtEdit.DialogResult = DialogResult.OK Then
                                LoadDG()
                            End If
                            fTarifArtEdit.Dispose()
                        ElseIf Me.m_mode = ModeEnum.ArtikelPreise Then
                            ' This dialog gets StatusEnum.edit and 0, and unlike the others keeps
                            ' its default border style.
                            Dim frmArtikelPreisEdit As New FArtikelPreisEdit(Me.m_datasource, id, Me.m_grpid, StatusEnum.edit, 0)
                            frmArtikelPreisEdit.Icon = GetPlugInIcon()
                            frmArtikelPreisEdit.StartPosition = FormStartPosition.CenterParent
                            frmArtikelPreisEdit.ShowDialog()
                            If frmArtikelPreisEdit.DialogResult = DialogResult.OK Then
                                LoadDG()
                            End If
                            frmArtikelPreisEdit.Dispose()
                        ElseIf Me.m_mode = ModeEnum.EnergietraegerGruppen Then
                            Dim fTypZuw As New FGrpZuw(Me.m_datasource, id, EnergietraegerEnum.Gruppen)
                            fTypZuw.Icon = GetPlugInIcon()
                            fTypZuw.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
                            fTypZuw.StartPosition = FormStartPosition.CenterParent
                            fTypZuw.ShowDialog()
                            If fTypZuw.DialogResult = DialogResult.OK Then
                                LoadDG()
                            End If
                            fTypZuw.Dispose()
                        ElseIf Me.m_mode = ModeEnum.EnergietraegerEinheiten Then
                            Dim fEinheitZuw As New FGrpZuw(Me.m_datasource, id, EnergietraegerEnum.Einheiten)
                            fEinheitZuw.Icon = GetPlugInIcon()
                            fEinheitZuw.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
                            fEinheitZuw.StartPosition = FormStartPosition.CenterParent
                            fEinheitZuw.ShowDialog()
                            If fEinheitZuw.DialogResult = DialogResult.OK Then
                                LoadDG()
                            End If
                            fEinheitZuw.Dispose()
                        ElseIf Me.m_mode = ModeEnum.Heizgradtage Then
                            ' Degree days are opened with address and year from the row; the grid
                            ' is reloaded whatever the dialog result.
                            Dim fHgt As New FHgtMonat(Me.m_datasource, id, CStr(value.Cells("colAdresse").Value), CInt(value.Cells("colJahr").Value))
                            fHgt.Icon = GetPlugInIcon()
                            fHgt.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
                            fHgt.StartPosition = FormStartPosition.CenterParent
                            fHgt.ShowDialog()
                            LoadDG()
                            fHgt.Dispose()
                        ElseIf Me.m_mode = ModeEnum.EnergietraegerEmissionZuweisung Then
                            ' In this mode cbAdresse holds a year rather than an address (the
                            ' value-changed handler passes the same item as @jahr), so its
                            ' selected item is converted to an integer and passed together with
                            ' the group from cbGruppe.
                            Dim fEmi As New FEmissionVersorger(m_datasource, CInt(value.Cells("colID").Value), CInt(cbAdresse.SelectedItem), CInt(cbGruppe.SelectedValue))
                            fEmi.Icon = GetPlugInIcon()
                            fEmi.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
                            fEmi.StartPosition = FormStartPosition.CenterParent
                            fEmi.ShowDialog()
                            If fEmi.DialogResult = DialogResult.OK Then
                                LoadDG()
                            End If
                            fEmi.Dispose()
                        End If
                    Else
                        MsgBox("Änderungen wurde noch nicht gespeichert!", MsgBoxStyle.Information)
                    End If
                ElseIf dgStamm.Columns(e.ColumnIndex).Name = "lnkSpalte" Then
                    If Me.m_mode = ModeEnum.Versorger Then
                        ' The link column opens the same supplier dialog as the edit column, but
                        ' with False as the third argument, and it does not check for pending
                        ' changes.
                        Dim frmVersorgerEdit As New FVersorgerEdit(Me.m_datasource, id, False)
                        frmVersorgerEdit.Icon = GetPlugInIcon()
                        frmVersorgerEdit.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
                        frmVersorgerEdit.StartPosition = FormStartPosition.CenterParent
                        frmVersorgerEdit.ShowDialog()
                        If frmVersorgerEdit.DialogResult = DialogResult.OK Then
                            LoadDG()
                        End If
                        frmVersorgerEdit.Dispose()
                    ElseIf Me.m_mode = ModeEnum.TarifeModelle Then
                        ' The model/article window is shown modeless, so the grid cannot be
                        ' reloaded after ShowDialog; instead LoadDG is attached to the window's
                        ' CloseForm event and runs when that event fires. The window is not
                        ' disposed here.
                        Dim fModellaArtikel As New FModellAddArtikel(Me.m_datasource, id, Me.m_grpid)
                        AddHandler fModellaArtikel.CloseForm, AddressOf LoadDG
                        fModellaArtikel.Icon = GetPlugInIcon()
                        fModellaArtikel.StartPosition = FormStartPosition.CenterParent
                        fModellaArtikel.Show()

                    End If
                ElseIf dgStamm.Columns(e.ColumnIndex).Name = "colImgGr" Then
                    'Energietraeger 
                    If Me.m_mode = ModeEnum.Energietraeger Then
                        ' The image column opens the energy-carrier edit dialog exactly like the
                        ' edit column, but skips the pending-changes check.
                        Dim frmEnergieEdit As New FEnergieEdit(Me.m_datasource, id)
                        frmEnergieEdit.Icon = GetPlugInIcon()
                        frmEnergieEdit.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
                        frmEnergieEdit.StartPosition = FormStartPosition.CenterParent
                        frmEnergieEdit.ShowDialog()
                        If frmEnergieEdit.DialogResult = DialogResult.OK Then
                            LoadDG()
                        End If
                        frmEnergieEdit.Dispose()
                    End If

                ElseIf dgStamm.Columns(e.ColumnIndex).Name = "colDokEnergietraeger" Then

                    ' Each document column builds an FDoc with fixed numeric arguments and a key
                    ' made of a prefix plus the row ID, e.g. row ID 42 in this column gives
                    ' "Energie-Energietraeger-42"; the window is then handed to
                    ' LoadDokumentenfenster.
                    Dim dox = New TORTERIO.BLL.DRARALIO.FDoc(m_datasource, m_pluginmanager, 1850, 10, "Energie-Energietraeger-" & dgStamm.Rows(e.RowIndex).Cells("colID").Value, True, DokPfad)
                    LoadDokumentenfenster(dox)

                ElseIf dgStamm.Columns(e.ColumnIndex).Name = "colDokVersorger" Then

                    ' Same as the energy-carrier document, with the numeric argument 20 and the
                    ' prefix "Energie-Versorger-".
                    Dim dox = New TORTERIO.BLL.DRARALIO.FDoc(m_datasource, m_pluginmanager, 1850, 20, "Energie-Versorger-" & dgStamm.Rows(e.RowIndex).Cells("colID").Value, True, DokPfad)
                    LoadDokumentenfenster(dox)

                ElseIf dgStamm.Columns(e.ColumnIndex).Name = "colDokArtikel" Then

                    ' Same pattern with 30 and the prefix "Energie-Artikel-".
                    Dim dox = New TORTERIO.BLL.DRARALIO.FDoc(m_datasource, m_pluginmanager, 1850, 30, "Energie-Artikel-" & dgStamm.Rows(e.RowIndex).Cells("colID").Value, True, DokPfad)
                    LoadDokumentenfenster(dox)

                ElseIf dgStamm.Columns(e.ColumnIndex).Name = "colDokModelle" Then

                    ' Same pattern with 40 and the prefix "Energie-Modell-".
                    Dim dox = New TORTERIO.BLL.DRARALIO.FDoc(m_datasource, m_pluginmanager, 1850, 40, "Energie-Modell-" & dgStamm.Rows(e.RowIndex).Cells("colID").Value, True, DokPfad)
                    LoadDokumentenfenster(dox)

                ElseIf dgStamm.Columns(e.ColumnIndex).Name = "colDokBezug" Then

                    ' Same pattern with 50 and the prefix "Energie-Bezug-".
                    Dim dox = New TORTERIO.BLL.DRARALIO.FDoc(m_datasource, m_pluginmanager, 1850, 50, "Energie-Bezug-" & dgStamm.Rows(e.RowIndex).Cells("colID").Value, True, DokPfad)
                    LoadDokumentenfenster(dox)

                End If
            End If
        Catch ex As Exception
            ' The exception text is appended straight after the fixed message, with no separator.
            MsgBox("Fehler beim Laden des Fenster" & ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Sub

    'Falls man via Tippen In den DataGrid speichert


    Private Sub dgStamm_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgStamm.CellValueChanged
        Try
            Dim save As Boolean = False
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
                Dim value As DataGridViewRow = dgStamm.Rows(e.RowIndex)

                Select Case Me.m_mode
                    Case ModeEnum.EnergietraegerGruppenZuweisung
                        ' The row's colId is the energy carrier and cbGruppe's selected value is
                        ' the group; together they identify the link row in t_em_energie_gruppe.
                        Dim energieid = CInt(dgStamm.Rows(e.RowIndex).Cells("colId").Value)
                        Dim gruppe = CStr(dgStamm.Rows(e.RowIndex).Cells("colZuweisen").Value)
                        Dim gruppenid = CInt(cbGruppe.SelectedValue)

                        Dim sql = "select id from t_em_energie_gruppe where ent_id =" & energieid & " and gid=" & gruppenid
                        Dim dt = m_datasource.RunQuery(sql)
                        Dim sql2 = ""
                        Dim params2 As System.Data.Common.DbParameter()
                        ' No existing link row means an insert; otherwise only kbez is updated. A
                        ' Nothing text in colZuweisen is stored as an empty string.
                        If dt.Rows.Count = 0 Then
                            sql2 = "insert into t_em_energie_gruppe(gid,kbez,ent_id) values(@gid,@kbez,@ent_id)"
                            params2 = New System.Data.Common.DbParameter() {
                                m_datasource.GetNewParameter("@gid", cbGruppe.SelectedValue),
                                m_datasource.GetNewParameter("@kbez", If(gruppe, "")),
                                m_datasource.GetNewParameter("@ent_id", energieid)}
                        Else
                            sql2 = "update t_em_energie_gruppe set kbez=@kbez where ent_id = @ent_id and gid=@gid"
                            params2 = New System.Data.Common.DbParameter() {
                                m_datasource.GetNewParameter("@kbez", If(gruppe, "")),
                                m_datasource.GetNewParameter("@ent_id", energieid),
                                m_datasource.GetNewParameter("@gid", cbGruppe.SelectedValue)}
                        End If
                        m_datasource.ExcecuteNonQuery(sql2, params2)
                        save = True

                    Case ModeEnum.EnergietraegerEinheitenZuweisung
                        Dim energieEinheitId = CInt(dgStamm.Rows(e.RowIndex).Cells("colId").Value)
                        Dim faktor As String = ""
                        ' An empty factor cell defaults to 1, which becomes the string "1" because
                        ' faktor is a String.
                        If IsDBNull(dgStamm.Rows(e.RowIndex).Cells("colfaktor").Value) Then
                            faktor = 1
                        Else
                            faktor = CStr(dgStamm.Rows(e.RowIndex).Cells("colfaktor").Value)
                        End If

                        ' When colZuweisen is DBNull nothing is written and save stays False, so
                        ' with write permission the change just enables Save like any ordinary
                        ' edit.
                        If IsDBNull(dgStamm.Rows(e.RowIndex).Cells("colZuweisen").Value) = False Then
                            Dim einheit = CStr(dgStamm.Rows(e.RowIndex).Cells("colZuweisen").Value)
                            Dim einheitid = CInt(cbGruppe.SelectedValue)

                            Dim sql = "select id from t_em_energie_einheiten where ent_id =" & energieEinheitId & " and eid=" & einheitid
                            Dim dt = m_datasource.RunQuery(sql)
                            Dim sql2 = ""
                            Dim params2 As System.Data.Common.DbParameter()
                            If dt.Rows.Count = 0 Then
                                sql2 = "insert into t_em_energie_einheiten(eid,faktor,ent_id,einheit) values(@eid,@faktor,@ent_id,@einheit)"
                                params2 = New System.Data.Common.DbParameter() {
                                    m_datasource.GetNewParameter("@eid", einheitid),
                                    m_datasource.GetNewParameter("@faktor", faktor.Replace(",", ".")),
                                    m_datasource.GetNewParameter("@ent_id", energieEinheitId),
                                    m_datasource.GetNewParameter("@einheit", If(einheit, ""))}
                            Else
                                sql2 = "update t_em_energie_einheiten set faktor=@faktor,einheit=@einheit where ent_id = @ent_id and eid=@eid"
                                params2 = New System.Data.Common.DbParameter() {
                                    m_datasource.GetNewParameter("@faktor", faktor.Replace(",", ".")),
                                    m_datasource.GetNewParameter("@einheit", If(einheit, "")),
                                    m_datasource.GetNewParameter("@ent_id", energieEinheitId),
                                    m_datasource.GetNewParameter("@eid", einheitid)}
                            End If
                            m_datasource.ExcecuteNonQuery(sql2, params2)
                            save = True
                        End If

                    Case ModeEnum.EnergietraegerEmissionZuweisung
                        Dim entID = CInt(dgStamm.Rows(e.RowIndex).Cells("colId").Value)

                        Dim faktor As String = ""
                        If IsDBNull(dgStamm.Rows(e.RowIndex).Cells("colfaktor").Value) Then
                            faktor = 1
                        Else
                            faktor = CStr(dgStamm.Rows(e.RowIndex).Cells("colfaktor").Value)
                        End If
                        ' The same cbGruppe value is read twice: the integer form is used for the
                        ' lookup, the string form as @em_id in the insert or update.
                        Dim emissionsGruppenId = CStr(cbGruppe.SelectedValue)
                        Dim emi = CInt(cbGruppe.SelectedValue)


                        Dim sqlSELECT = "SELECT id FROM T_EM_EMISSION WHERE em_id = @emID AND ent_id = @entID AND jahr = @jahr"

                        ' An emission row is identified by emission group, energy carrier and
                        ' year, with the year taken from cbAdresse.SelectedItem.
                        Dim dt = m_datasource.RunQuery(sqlSELECT, New System.Data.Common.DbParameter() {
                            m_datasource.GetNewParameter("@emID", emi),
                            m_datasource.GetNewParameter("@entID", entID),
                            m_datasource.GetNewParameter("@jahr", cbAdresse.SelectedItem)})

                        Dim sqlExec = ""
                        ' Insert and update share one parameter list; the update simply uses
                        ' @jahr, @ent_id and @em_id in its WHERE clause.
                        If dt.Rows.Count = 0 Then
                            sqlExec = "INSERT INTO T_EM_EMISSION (jahr, faktor, ent_id, em_id) VALUES (@jahr, @faktor, @ent_id, @em_id)"
                        Else
                            sqlExec = "UPDATE T_EM_EMISSION SET faktor = @faktor WHERE ent_id = @ent_id AND jahr = @jahr AND em_id = @em_id"
                        End If
                        Dim params = New List(Of System.Data.Common.DbParameter)()
                        params.Add(m_datasource.GetNewParameter("@jahr", cbAdresse.SelectedItem))
                        params.Add(m_datasource.GetNewParameter("@faktor", faktor.Replace(",", ".")))
                        params.Add(m_datasource.GetNewParameter("@ent_id", entID))
                        params.Add(m_datasource.GetNewParameter("@em_id", emissionsGruppenId))
                        m_datasource.ExcecuteNonQuery(sqlExec, params.ToArray())
                        save = True

                    Case ModeEnum.EBB
                        'Eintrag in der zweiten Spalte (Bezeichnung) gleich mit der ersten befüllen
                        If Me.m_StammdatenLaden = StammdatenLaden.ebbtypen AndAlso e.ColumnIndex >= 0 AndAlso e.RowIndex >= 0 AndAlso dgStamm.Columns(e.ColumnIndex).Name = "colGruppe" Then
                            value.Cells("colBez").Value = value.Cells("colGruppe").Value
                        End If
                    ' These two modes have no special handling and fall through to the dirty
                    ' marking below.
                    Case ModeEnum.EnergietraegerEinheiten
                    Case ModeEnum.EnergietraegerEmission
                End Select

                ' save is only True after a direct database write, so only edits that were not
                ' written right away enable Save and Close, and only when writing is allowed.
                If Me.m_SecPolicy.AllowWrite AndAlso save = False Then
                    Me.cmdSave.Enabled = True
                    Me.cmdClose.Enabled = True
                End If
            End If
        Catch ex As Exception
            ' Errors from the direct writes end here; the grid keeps the typed value even though
            ' the database write failed.
            LogHandler.ShowError(GetType(ucStammdaten), "Fehler beim Speichern!", ex)
        End Try
    End Sub


    ''' <summary>
    ''' Rejects some typed values before they are committed: setting e.Cancel keeps the cell in edit
    ''' mode until the value is changed.
    ''' </summary>
    Private Sub dgStamm_CellValidating(ByVal sender As Object, ByVal e As DataGridViewCellValidatingEventArgs) Handles dgStamm.CellValidating
        Try
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
                Dim value As DataGridViewRow = dgStamm.Rows(e.RowIndex)

                Select Case Me.m_mode
                    Case ModeEnum.EBB

                        If Me.m_StammdatenLaden = StammdatenLaden.ebb Then
                            ' The name may not equal the row's group, ignoring case, e.g. "Strom"
                            ' against a group "STROM" is rejected. A Nothing in colGruppe throws
                            ' here, and the empty Catch then lets the value through.
                            If dgStamm.Columns(e.ColumnIndex).Name = "colBez" AndAlso e.FormattedValue.ToString().ToUpper() = value.Cells("colGruppe").Value.ToString().ToUpper Then
                                MsgBox("Ein Energiebuchaltungsbereich darf nicht identisch lauten wie seine Gruppe!" & vbCrLf & "Bitte ändern Sie den Namen.", MsgBoxStyle.Exclamation, "EBB...")
                                e.Cancel = True
                            End If
                        End If

                    Case ModeEnum.Liegenschaft2Ebb
                        ' The object ID column accepts only values that IsNumeric accepts.
                        If dgStamm.Columns(e.ColumnIndex).Name = "colObjID" Then
                            If Not IsNumeric(e.FormattedValue) Then
                                MsgBox("Kein gültiger Wert!", MsgBoxStyle.Information)
                                e.Cancel = True
                            End If
                        Else
                            ' Any other column in this mode rejects text containing #, ', / or \.
                            If e.FormattedValue.ToString().Contains("#") OrElse e.FormattedValue.ToString().Contains("'") OrElse e.FormattedValue.ToString().Contains("/") OrElse e.FormattedValue.ToString().Contains("\") Then
                                MsgBox("Kein gültiger Wert!", MsgBoxStyle.Information)
                                e.Cancel = True
                            End If
                        End If

                End Select

            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Turns a string starting with yyyyMMdd digits into dd.MM.yyyy, e.g. "12345678" becomes
    ''' "78.56.1234"; characters after the eighth are ignored.
    ''' </summary>
    Public Shared Function DatumChanged(ByVal datum As String) As String
        Try
            ' Shorter input returns Nothing, and so does a Nothing argument, because the Length
            ' call throws and the Catch returns Nothing.
            If datum.Length >= 8 Then
                Dim year As String = datum.Substring(0, 4)
                Dim month As String = datum.Substring(4, 2)
                Dim day As String = datum.Substring(6, 2)
                Return day & "." & month & "." & year
            End If
            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

#Region "Timer (für Filter)"

    ''' <summary>
    ''' Each key press resets the ink colour and stamps the time; OnTimer waits for a quiet period
    ''' after the last stamp before filtering.
    ''' </summary>
    Private Sub txtFilter_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFilter.KeyDown

        txtFilter.ForeColor = Color.Black
        'Timer starten
        m_lastKeytime = Now

    End Sub

    ''' <summary>
    ''' Filters once the last key press is at least 100 ms old. Clearing m_lastKeytime first makes
    ''' each burst of typing filter only once, not on every later tick.
    ''' </summary>
    Private Sub OnTimer(ByVal sender As Object, ByVal e As System.EventArgs)
        If m_lastKeytime.HasValue Then
            If (Now - m_lastKeytime.Value).TotalMilliseconds >= 100 Then
                m_lastKeytime = Nothing
                ' TextboxEintrag must accept the text together with the "Suchfeld" label before
                ' FillList runs.
                If Me.TextboxEintrag(Me.txtFilter.Text, "Suchfeld") = True Then
                    FillList(txtFilter.Text)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clicking the filter icon reloads the whole grid through LoadDG instead of calling FillList,
    ''' after the same TextboxEintrag check.
    ''' </summary>
    Private Sub picFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picFilter.Click
        If Me.TextboxEintrag(Me.txtFilter.Text, "Suchfeld") = True Then
            LoadDG()
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Filters immediately on every text change unless the box shows the placeholder text from
    ''' strFilterBox, so typing filters both here and again later through OnTimer.
    ''' </summary>
    Private Sub txtFilter_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFilter.TextChanged
        If txtFilter.Text <> My.Resources.strFilterBox Then
            txtFilter.ForeColor = Color.Black
            FillList(txtFilter.Text)
        End If

    End Sub


End Class
