''' <summary>
''' Edits one definition row that holds a comma-separated list of codes and a matching
''' comma-separated list of long texts. The row lives in T_EM_ENERGIE_GRUPPE_DEF (column kbez) or
''' T_EM_ENERGIE_EINHEITEN_DEF (column einheit), as m_GrpEin chooses. LoadDg splits the stored lists
''' into one grid row per non-empty code, adds a usage count from the matching detail table, and
''' rebuilds m_Abk and m_Langtext as in-memory copies. Adding and deleting build new lists from
''' those copies, write them back, then call LoadDg again so the copies and grid match the database.
''' Write permission from the security policy gates the buttons, and only codes with a usage count
''' of zero can be deleted.
''' </summary>
Public Class FGrpZuw
    ''' <summary>
    ''' Runs every query and update of the form.
    ''' </summary>
    Private m_datasource As TORTERIO.XMLStructure.TORTERIODataSource
    ''' <summary>
    ''' Its AllowWrite flag controls the add, save and close buttons and whether a row may be
    ''' deleted.
    ''' </summary>
    Private m_secPolicy As DRARALIOSecurityPolicy
    ''' <summary>
    ''' Id of the definition row being edited; the usage counts also use it as gid or eid in the
    ''' detail tables.
    ''' </summary>
    Private m_GrpId As Integer
    ''' <summary>
    ''' Codes as last loaded by LoadDg, non-empty only, each followed by a comma, e.g. "A,B,"; add
    ''' and delete build the new stored value from it.
    ''' </summary>
    Dim m_Abk As String
    ''' <summary>
    ''' Long texts paired by position with m_Abk and built in the same loop, so index i of both
    ''' lists belongs to the same code.
    ''' </summary>
    Dim m_Langtext As String

    ''' <summary>
    ''' Selects the table, the code column (kbez or einheit) and the headings; for any other value
    ''' no branch runs and the grid stays empty.
    ''' </summary>
    Dim m_GrpEin As EnergietraegerEnum


    Public Sub New(ds As TORTERIO.XMLStructure.TORTERIODataSource, GrpID As Integer, GrpEin As EnergietraegerEnum)
        InitializeComponent()
        m_datasource = ds
        m_GrpId = GrpID
        m_GrpEin = GrpEin
        Me.m_secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicy("Energiemanagement")
        ' Off so the grid shows only the columns added in LoadDgStruktur, not every column of the
        ' bound table.
        dgGruppe.AutoGenerateColumns = False
    End Sub

    Private Sub FGrpZuw_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' Columns must exist before LoadDg binds data, otherwise the bound table would have
            ' nowhere to show.
            LoadDgStruktur()
            LoadDg()
            Berechtigung()
            ' Berechtigung has just enabled these for writers; they stay off until a cell edit
            ' turns them on in dgGruppe_CellValueChanged, so only cmdAdd keeps the policy's state
            ' here.
            cmdSave.Enabled = False
            cmdAbschliessen.Enabled = False

            If m_GrpEin = EnergietraegerEnum.Gruppen Then
                lbueberschrift.Text = "Obergruppenzuweisung"
                Label1.Text = "Abkürzung hinzufügen"
            ElseIf m_GrpEin = EnergietraegerEnum.Einheiten Then
                lbueberschrift.Text = "Einheitenzuweisung"
                Label1.Text = "Einheiten hinzufügen"
            End If

            ' Also called after each add and delete, so the form follows the number of grid rows.
            EMMain.AnpassungHoeheFormular(dgGruppe, Me)
        Catch ex As Exception
            MsgBox("Fehler beim laden. " & ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    Private Sub Berechtigung()
        Try
            cmdAdd.Enabled = Me.m_secPolicy.AllowWrite
            cmdSave.Enabled = Me.m_secPolicy.AllowWrite
            cmdAbschliessen.Enabled = Me.m_secPolicy.AllowWrite
        Catch ex As Exception
            MsgBox("Fehler bei der Berechtigung. " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub LoadDgStruktur()
        Try
            ' Any exception while building columns is swallowed by the catch below, leaving the
            ' grid with the columns added so far.
            ucStammdaten.AddTextboxColumnToDG(dgGruppe, "colID", "ID", "id", 10, 25, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft)
            If m_GrpEin = EnergietraegerEnum.Gruppen Then
                ucStammdaten.AddTextboxColumnToDG(dgGruppe, "colGrpName", "Obergruppenname", "name", 10, 130, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft)
                ucStammdaten.AddTextboxColumnToDG(dgGruppe, "colAbk", "Abkürzungen", "kbez", 10, 100, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft)
                ucStammdaten.AddTextboxColumnToDG(dgGruppe, "colLang", "Langbezeichnung", "Lbez", 150, 200, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)
            ElseIf m_GrpEin = EnergietraegerEnum.Einheiten Then
                ' Both modes name the code column "colAbk", so the delete handler reads the code
                ' the same way in either mode.
                ucStammdaten.AddTextboxColumnToDG(dgGruppe, "colEinheitenName", "Einheitenname", "name", 10, 100, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft)
                ucStammdaten.AddTextboxColumnToDG(dgGruppe, "colAbk", "Einheit", "einheit", 10, 100, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft)
                ucStammdaten.AddTextboxColumnToDG(dgGruppe, "colLang", "Langbezeichnung", "Lbez", 10, 200, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft)
            End If


            ' The click and formatting handlers recognise the delete column by the name colDelete.
            ucStammdaten.dgAddDeleteColumn(dgGruppe)
            ' ColCnt shows the usage count that LoadDg stores in "cnt"; a zero there is what
            ' allows deletion.
            ucStammdaten.AddTextboxColumnToDG(dgGruppe, "ColCnt", "", "cnt", 10, 10, DataGridViewAutoSizeColumnsMode.None, True, False, "", DataGridViewContentAlignment.MiddleLeft)
        Catch ex As Exception
            Return
        End Try

    End Sub

    Private Sub LoadDg()
        Try
            If m_GrpEin = EnergietraegerEnum.Gruppen Then
                m_Abk = ""
                m_Langtext = ""
                ' The empty "cnt" alias gives the table, and so its clone, a column to hold the
                ' usage count for each code.
                Dim SQL As String = "select *,'' as cnt from T_EM_ENERGIE_GRUPPE_DEF where id =" & m_GrpId
                Dim dt As DataTable = m_datasource.RunQuery(SQL)
                If dt.Rows.Count > 0 Then
                    Dim row As DataRow = dt.Rows(0)
                    Dim strkbez() As String = row.Item("kbez").ToString.Split(",")
                    Dim strlbez() As String = row.Item("lbez").ToString.Split(",")
                    ' Clone copies only the schema, so dt2 starts empty and gets one row per code.
                    Dim dt2 As DataTable = dt.Clone
                    Dim newrow As DataRow
                    ' Empty parts are skipped together with their long text, e.g. kbez "A,,B" and
                    ' lbez "x,,y" give rows A/x and B/y and m_Abk "A,B,".
                    For i = 0 To strkbez.Length - 1
                        If strkbez(i) <> String.Empty Then
                            newrow = dt2.NewRow

                            newrow("id") = row("id")
                            newrow("Name") = row("name").ToString
                            newrow("kbez") = strkbez(i)
                            newrow("lbez") = strlbez(i)

                            ' Counts detail rows of this group that use the code; single quotes in
                            ' the code are doubled for the SQL literal.
                            Dim SQL2 As String = "select count(id) as cnt from t_em_energie_gruppe where t_em_energie_gruppe.gid =" & m_GrpId & " and kbez='" & strkbez(i).Replace("'", "''") & "'"
                            Dim row2 As DataRow = m_datasource.GetFirstRow(SQL2)

                            newrow("cnt") = row2("cnt")
                            m_Abk += strkbez(i) & ","
                            m_Langtext += strlbez(i) & ","
                            dt2.Rows.Add(newrow)
                        End If
                    Next
                    ' With no definition row the grid keeps its previous data source.
                    dgGruppe.DataSource = dt2
                End If

            ElseIf m_GrpEin = EnergietraegerEnum.Einheiten Then
                m_Abk = ""
                m_Langtext = ""
                Dim SQL As String = "select *,'' as cnt from T_EM_ENERGIE_EINHEITEN_DEF where id =" & m_GrpId
                Dim dt As DataTable = m_datasource.RunQuery(SQL)
                ' There is no row-count check here; a missing row throws and the catch below
                ' returns silently without rebinding.
                Dim row As DataRow = dt.Rows(0)
                Dim strkbez() As String = row.Item("einheit").ToString.Split(",")
                Dim strlbez() As String = row.Item("lbez").ToString.Split(",")
                Dim dt2 As DataTable = dt.Clone
                Dim newrow As DataRow
                For i = 0 To strkbez.Length - 1
                    If strkbez(i) <> String.Empty Then
                        newrow = dt2.NewRow

                        newrow("id") = row("id")
                        newrow("Name") = row("name").ToString
                        newrow("einheit") = strkbez(i)
                        ' A shorter long-text list yields empty texts, e.g. einheit "kWh,MWh" with
                        ' lbez "Kilo" gives an empty text for MWh.
                        Dim strLang As String = If(i < strlbez.Length, strlbez(i), "")
                        newrow("lbez") = strLang

                        ' Same usage count as for groups, but against t_em_energie_einheiten by
                        ' eid and the Einheit column.
                        Dim SQL2 As String = "select count(id) as cnt from t_em_energie_einheiten where t_em_energie_einheiten.eid =" & m_GrpId & " and Einheit='" & strkbez(i).Replace("'", "''") & "'"
                        Dim row2 As DataRow = m_datasource.GetFirstRow(SQL2)

                        newrow("cnt") = row2("cnt")

                        m_Abk += strkbez(i) & ","
                        m_Langtext += strLang & ","
                        dt2.Rows.Add(newrow)
                    End If
                Next
                dgGruppe.DataSource = dt2
            End If

        Catch ex As Exception
            Return
        End Try

    End Sub

    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        Try
            ' The form closes with OK only when at least one code exists; if the grid was never
            ' bound the exception is swallowed and the form stays open.
            If CType(dgGruppe.DataSource, DataTable).Rows.Count > 0 Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            Else
                MsgBox("Es muss eine Abkürzung eingegeben sein! ", MsgBoxStyle.Exclamation)
            End If
        Catch ex As Exception
            Return
        End Try
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        Try
            Dim SQL As String = ""
            ' The long texts are rebuilt from the grid in row order, each followed by a comma, so
            ' edits made in the grid replace the loaded ones.
            m_Langtext = ""
            Dim dt As DataTable = dgGruppe.DataSource

            For Each row As DataRow In dt.Rows
                m_Langtext += row("lbez").ToString & ","
            Next
            If m_GrpEin = EnergietraegerEnum.Gruppen Then
                ' Only the long texts are written; the codes in kbez stay as stored.
                SQL = "update T_EM_ENERGIE_GRUPPE_DEF set  lbez='" & m_Langtext.Replace("'", "''") & "' where ID =" & m_GrpId
            ElseIf m_GrpEin = EnergietraegerEnum.Einheiten Then

            End If

            m_datasource.ExcecuteNonQuery(SQL)
            ' Both stay off until the next cell edit.
            cmdSave.Enabled = False
            cmdAbschliessen.Enabled = False
        Catch ex As Exception
            MsgBox("Fehler beim Update der Daten.", MsgBoxStyle.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Button hinzufügen wird gecklickt
    ''' </summary>
    Private Sub cmdAdd_Click(sender As Object, e As EventArgs) Handles cmdAdd.Click
        Try
            ' Both the code and its long text are required, so the two lists keep the same number
            ' of entries.
            If tbadd.Text <> String.Empty AndAlso tbLangtext.Text <> String.Empty Then
                Dim SQL As String = ""
                Dim blnVorhanden As Boolean = False
                If m_GrpEin = EnergietraegerEnum.Gruppen Then

                    ' The duplicate check reads the codes fresh from the database rather than from
                    ' m_Abk, and compares without case, so "kwh" matches "kWh".
                    SQL = "select kbez from T_EM_ENERGIE_GRUPPE_DEF where  id = " & m_GrpId
                    ' A missing definition row throws here and is reported by the catch below.
                    Dim row As DataRow = m_datasource.RunQuery(SQL).Rows(0)
                    Dim strkbez() As String = row.Item("kbez").ToString.Split(",")
                    For i = 0 To strkbez.Length - 1
                        If strkbez(i).ToUpper = tbadd.Text.ToUpper Then
                            blnVorhanden = True
                        End If
                    Next
                ElseIf m_GrpEin = EnergietraegerEnum.Einheiten Then
                    SQL = "select einheit from T_EM_ENERGIE_Einheiten_DEF where  id=" & m_GrpId
                    Dim row As DataRow = m_datasource.RunQuery(SQL).Rows(0)
                    Dim strkbez() As String = row.Item("einheit").ToString.Split(",")
                    For i = 0 To strkbez.Length - 1
                        If strkbez(i).ToUpper = tbadd.Text.ToUpper Then
                            blnVorhanden = True
                        End If
                    Next
                End If

                If blnVorhanden = False Then
                    Dim SQL2 As String = ""
                    ' Example: "A,B," becomes "A,B", then "A,B,C"; from an empty list ",C" becomes
                    ' "C" by TrimStart.
                    m_Abk = m_Abk.TrimEnd(",")
                    m_Abk += "," & tbadd.Text
                    m_Abk = m_Abk.TrimStart(",")
                    ' The long texts pair with the codes by position, empty ones too, so the new
                    ' one is appended to the list as loaded: ",Alpha," becomes ",Alpha,Beta".
                    m_Langtext += tbLangtext.Text

                    If m_GrpEin = EnergietraegerEnum.Gruppen Then
                        SQL2 = "update T_EM_ENERGIE_GRUPPE_DEF set kbez='" & m_Abk.Replace("'", "''") & "',lbez='" & m_Langtext.Replace("'", "''") & "' where ID =" & m_GrpId
                    ElseIf m_GrpEin = EnergietraegerEnum.Einheiten Then
                        SQL2 = "update T_EM_ENERGIE_EINHEITEN_DEF set einheit='" & m_Abk.Replace("'", "''") & "',lbez='" & m_Langtext.Replace("'", "''") & "' where id=" & m_GrpId
                    End If

                    ' Afterwards LoadDg rebuilds m_Abk and m_Langtext from the stored values, so
                    ' their trailing-comma form is restored.
                    m_datasource.ExcecuteNonQuery(SQL2)
                    tbadd.Text = ""
                    tbLangtext.Text = ""

                    LoadDg()
                    EMMain.AnpassungHoeheFormular(dgGruppe, Me)
                Else
                    MsgBox("Eintrag schon vorhanden. ", MsgBoxStyle.Exclamation)
                End If
            Else
                MsgBox("Beide Eingabefelder müssen ausgefüllt sein. ", MsgBoxStyle.Information)
            End If


        Catch ex As Exception
            MsgBox("Fehler beim hinzufügen." & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub cmdAbschliessen_Click(sender As Object, e As EventArgs) Handles cmdAbschliessen.Click
        Try
            ' Closes with the same check as cmdExit; it does not save, so the edits written by
            ' cmdSave must already be stored.
            If CType(dgGruppe.DataSource, DataTable).Rows.Count > 0 Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            Else
                MsgBox("Es muss eine Abkürzung eingegeben sein! ", MsgBoxStyle.Exclamation)
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Speichern und Schließen. ", MsgBoxStyle.Information)
        End Try
    End Sub

    Private Sub dgGruppe_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgGruppe.CellContentClick
        Try
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
                ' Read before the column check, so any content click needs a colAbk cell in the
                ' row.
                Dim strAbk As String = dgGruppe.Rows(e.RowIndex).Cells("colAbk").Value
                If (DirectCast(Me.dgGruppe.Columns(e.ColumnIndex), DataGridViewColumn).Name = "colDelete") Then

                    ' Deletion needs write permission and a usage count of zero, the same rule
                    ' that hides the delete icon in CellFormatting.
                    If Me.m_secPolicy.AllowWrite AndAlso dgGruppe.Rows(e.RowIndex).Cells("ColCnt").Value = 0 Then
                        If MsgBox("Wollen Sie den Eintrag wirklich löschen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                            Dim strKbez() As String = m_Abk.Split(",")
                            Dim strNeuKbez As String = ""
                            Dim strLbez() As String = m_Langtext.Split(",")
                            Dim strNeuLbez As String = ""
                            ' Codes are kept when they differ from strAbk by exact case, and each
                            ' kept code keeps the long text at the same index. Example: m_Abk
                            ' "A,B,C," and m_Langtext "x,y,z," with B deleted give "A,C,," and
                            ' "x,z,,".
                            For i As Integer = 0 To strKbez.Length - 1
                                If strKbez(i) <> strAbk Then
                                    strNeuKbez += strKbez(i) & ","
                                    If i < strLbez.Length Then
                                        strNeuLbez += strLbez(i) & ","
                                    End If
                                End If
                            Next
                            ' TrimEnd removes every trailing comma, so the example above is stored
                            ' as "A,C" and "x,z".
                            strNeuKbez = strNeuKbez.TrimEnd(",")
                            strNeuLbez = strNeuLbez.TrimEnd(",")
                            If m_GrpEin = EnergietraegerEnum.Gruppen Then

                                Dim strsql As String = "update  t_em_energie_gruppe_def set kbez='" & strNeuKbez.Replace("'", "''") & "',lbez='" & strNeuLbez.Replace("'", "''") & "' where id=" & m_GrpId
                                m_datasource.ExcecuteNonQuery(strsql)
                            ElseIf m_GrpEin = EnergietraegerEnum.Einheiten Then
                                Dim strsql As String = "update  t_em_energie_einheiten_def set einheit='" & strNeuKbez.Replace("'", "''") & "',lbez='" & strNeuLbez.Replace("'", "''") & "' where id=" & m_GrpId
                                m_datasource.ExcecuteNonQuery(strsql)
                            End If

                            ' Reloading refreshes the in-memory lists so a second delete or add
                            ' works on the new state.
                            LoadDg()
                            EMMain.AnpassungHoeheFormular(dgGruppe, Me)
                        End If
                    End If
                End If

            End If
        Catch ex As Exception
            Return
        End Try
    End Sub

    Private Sub dgGruppe_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgGruppe.CellValueChanged
        ' Only writers get the save and close buttons back after an edit.
        If Me.m_secPolicy.AllowWrite Then
            cmdSave.Enabled = True
            cmdAbschliessen.Enabled = True
        End If
    End Sub

    Private Sub dgGruppe_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles dgGruppe.CellFormatting
        Try
            If (DirectCast(Me.dgGruppe.Columns(e.ColumnIndex), DataGridViewColumn).Name = "colDelete") Then
                ' Rows whose code is still in use show a blank image instead of the delete icon,
                ' so only deletable rows offer deletion.
                If Not dgGruppe.Rows(e.RowIndex).Cells("ColCnt").Value = 0 Then
                    e.Value = My.Resources.blank
                End If
            End If
        Catch ex As Exception
            Return
        End Try
    End Sub
End Class
