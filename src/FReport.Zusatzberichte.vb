' Handlers on the report form turn the current EBB and EBB-type selection, the year range and the
' combo-box choices into reports. Two handlers build a comma-separated type list, either from the
' selection or from t_em_ebbtyp. They reset m_EbbID, let SetEbbID fill it and pass both lists to
' an Energietraeger report method. The two Jahresvergleich handlers share
' GetSQLForJahresvergleichReport, whose boolean argument only switches the WHERE filter. They run
' it with parameters, write the single table to a file through BLL.Report.Excel and offer to open
' it. LoadFunktionenDataQuality fills the combo box whose text feeds the data-quality variant.
Imports TORTERIO
Imports TORTERIO.XMLStructure
Partial Public Class FReport
    Inherits System.Windows.Forms.Form

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Try

            ' The trace entry is written before any report work, so a click is logged even when
            ' building the report fails later.
            TORTERIO.BLL.Trace.WriteLog(m_datasource, TORTERIO.SessionService.Get("UID", 0), "RKV-View", "Energiemanagement", "Report Show", "Energieträger Knotenreport StatistikAustria", "", True)
            Dim EbbTypenID As String = ""
            ' The explicit selection is used only when something is selected and key 1 is not
            ' among the keys; otherwise the type list comes from the database.
            If m_ebbTypIDs.Count > 0 AndAlso Not m_ebbTypIDs.ContainsKey(1) Then
                ' Each key is followed by a comma, e.g. keys "3" and "7" give "3,7,", which the
                ' trim below turns into "3,7".
                For Each ebbtypid As String In m_ebbTypIDs.Keys
                    EbbTypenID &= ebbtypid & ","
                Next
            Else
                ' The fallback takes typ_id only from rows whose typbezeichnung equals their
                ' typgruppe, unlike Button2_Click, which takes every row.
                Dim sql As String = "select * from t_em_ebbtyp where typbezeichnung = typgruppe"
                Dim dt As DataTable = m_datasource.RunQuery(sql)
                For Each dr As DataRow In dt.Rows
                    EbbTypenID &= dr("typ_id") & ","

                Next
            End If
            ' When nothing was collected, e.g. an empty table, the trim is skipped and an empty
            ' string is passed on.
            If EbbTypenID <> String.Empty Then
                EbbTypenID = EbbTypenID.TrimEnd(",")
            End If
            ' m_EbbID is cleared before SetEbbID runs with the type list, so values from an
            ' earlier click do not remain; whatever it holds afterwards loses its trailing commas.
            m_EbbID = ""
            SetEbbID(EbbTypenID)
            ' The Nothing check keeps TrimEnd from failing if m_EbbID ends up Nothing after
            ' SetEbbID.
            If m_EbbID IsNot Nothing Then
                m_EbbID = m_EbbID.TrimEnd(",")
            End If
            Dim cls As New Energietraeger
            ' Years and the HGT base come from numeric controls as strings, group, unit and
            ' emission as combo-box SelectedValue, followed by the EBB list and the type list.
            cls.cmdReportGebaeudepoolStatistikAustria("EBB-Typen", m_datasource, tbStartjahr.Value.ToString, tbendjahr.Value.ToString, cbgruppe.SelectedValue, cbEinheit.SelectedValue, tbhgtbasis.Value.ToString, m_EbbID, cbEmission.SelectedValue, EbbTypenID)

            ' TopMost is raised only while the success message is shown, so the note appears in
            ' front, and is reset afterwards.
            Me.TopMost = True
            MsgBox("Report erfolgreich.")
            Me.TopMost = False
        Catch ex As Exception
            ' Any failure, including the trace write or the type query, ends here and is passed
            ' with its exception to LogHandler.
            LogHandler.ShowError(GetType(FReport), "Fehler beim Erstellen des Berichts. " & ex.Message, ex)
        End Try
    End Sub

    Private Sub cmdZaehlerbericht_Click(sender As System.Object, e As System.EventArgs) Handles cmdZaehlerbericht.Click
        Try

            ' The viewer receives a one-element array holding a fixed value, independent of the
            ' selection on this form.
            Dim Lieg(0) As String

            Lieg(0) = "000000-000-000"

            Dim spath As String = PlugInLib.PlugInManager.ReportsPath
            ' The viewer is created for the "ENERGIE" area with reports from the plug-in report
            ' path, the form's connection and the current user name, shown on screen in an
            ' internal window with menu and toolbar.
            Dim rps = New BLL.DRARALIO.FReports(spath, "ENERGIE", Lieg, m_datasource.Connection, "", DRARALIOSecurityProvider.CurrentUser.Name, BLL.DRARALIO.ReportWindowStyle.AufInterneDLLMitMenuUndToolbar, BLL.DRARALIO.EnumReportAusgabe.Bildschirm)


            ' The single-point filter is used; @ebbid is the constant 5 whatever is selected,
            ' while @jahr comes from the start-year text.
            rps.Filter = BLL.DRARALIO.FReports.FilterScope.Einzelpunkt
            rps.SQLParameters.Add("@ebbid", 5)
            rps.SQLParameters.Add("@jahr", tbStartjahr.Text)

            ' The report is preselected by name and the report choice is disabled, so only this
            ' report can run; Show comes before RunReport.
            rps.SelectedReport = "Zählerübersicht über alle EBB"

            rps.SelectReportEnabled = False
            rps.Show()

            rps.RunReport()

        Catch ex As Exception
            ' Errors here only produce a message box, not the LogHandler call used by the other
            ' handlers.
            MsgBox("Fehler beim Öffnen des Berichts" & ex.Message)
        End Try
    End Sub

    Private Sub cmdReportZaehlerJahreNachRechts_Click(sender As System.Object, e As System.EventArgs) Handles cmdReportZaehlerJahreNachRechts.Click
        Try
            ' Both selection dictionaries go to the report unchanged, together with the year range
            ' as strings.
            Call Standardreports.ReportZaehlerRechts(m_datasource, tbStartjahr.Value.ToString, tbendjahr.Value.ToString, m_ebbTypIDs, m_ebbIDs)

        Catch ex As Exception
            MsgBox("Fehler beim Erstellen der Berichts. " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Try

            ' The trace text is the same as in Button1_Click, so log entries do not tell the two
            ' reports apart.
            TORTERIO.BLL.Trace.WriteLog(m_datasource, TORTERIO.SessionService.Get("UID", 0), "RKV-View", "Energiemanagement", "Report Show", "Energieträger Knotenreport StatistikAustria", "", True)
            Dim EbbTypenID As String = ""
            If m_ebbTypIDs.Count > 0 AndAlso Not m_ebbTypIDs.ContainsKey(1) Then
                For Each ebbtypid As String In m_ebbTypIDs.Keys
                    EbbTypenID &= ebbtypid & ","
                Next
            Else
                ' Unlike Button1_Click, the fallback takes every row of t_em_ebbtyp without
                ' filtering.
                Dim sql As String = "select * from t_em_ebbtyp"
                Dim dt As DataTable = m_datasource.RunQuery(sql)
                For Each dr As DataRow In dt.Rows
                    EbbTypenID &= dr("typ_id") & ","

                Next
            End If
            If EbbTypenID <> String.Empty Then
                EbbTypenID = EbbTypenID.TrimEnd(",")
            End If
            m_EbbID = ""
            SetEbbID(EbbTypenID)
            If m_EbbID IsNot Nothing Then
                m_EbbID = m_EbbID.TrimEnd(",")
            End If

            Dim cls As New Energietraeger
            ' Same arguments as Button1_Click, but the Umbau report method is called.
            cls.cmdReportGebaeudepoolStatistikAustriaUmbau("EBB-Typen", m_datasource, tbStartjahr.Value.ToString, tbendjahr.Value.ToString, cbgruppe.SelectedValue, cbEinheit.SelectedValue, tbhgtbasis.Value.ToString, m_EbbID, cbEmission.SelectedValue, EbbTypenID)

            Me.TopMost = True
            MsgBox("Report erfolgreich.")
            Me.TopMost = False

        Catch ex As Exception
            LogHandler.ShowError(GetType(FReport), "Fehler beim Erstellen des Berichts (Umbau). " & ex.Message, ex)
        End Try
    End Sub

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        ' There is no Try block here, so an exception from the report routine leaves the click
        ' handler unhandled.
        Standardreports.ReportZaehlerMassnahme(m_datasource, m_ebbTypIDs, m_ebbIDs, tbStartjahr.Value, tbendjahr.Value)
    End Sub

    Private Sub btnAuswertungAlleZaehlerAlleJahreProEBB_Click(sender As System.Object, e As System.EventArgs) Handles btnAuswertungAlleZaehlerAlleJahreProEBB.Click
        ' As above, exceptions are not caught in this handler.
        Standardreports.ReportAuswertungAlleZaehlerAlleJahre(m_datasource, m_ebbTypIDs, m_ebbIDs, tbStartjahr.Value, tbendjahr.Value)
    End Sub


    Private Sub cmdJahresvergleich_Click(sender As Object, e As EventArgs) Handles cmdJahresvergleich.Click
        Try
            Dim sql As String = ""
            Dim dt As New DataTable
            ' The query is built with False, so it filters on the @ebbids list.
            sql = GetSQLForJahresvergleichReport(False)
            m_EbbID = ""
            ' Without any selected EBB the query is not run and the user is asked to select EBBs.
            If m_ebbIDs.Count > 0 Then
                For Each ebbid In m_ebbIDs.Keys
                    ' The keys are joined with commas, e.g. 12 and 40 give "12,40" after the trim,
                    ' which matches the STRING_SPLIT on ',' in the query.
                    m_EbbID += ebbid & ","
                Next

                m_EbbID = m_EbbID.TrimEnd(",")
                ' The query gets a 180-second timeout and the start year as a string parameter.
                dt = m_datasource.RunQueryTimeOut(sql, 180, {m_datasource.GetNewParameter("@startjahr", tbStartjahr.Value.ToString), m_datasource.GetNewParameter("@ebbids", m_EbbID)})
                Dim datas As New DataSet
                ' The single result table is wrapped in a DataSet because WriteExcel takes a
                ' DataSet.
                datas.Tables.Add(dt)
                Dim excelConfig As New TORTERIO.BLL.Report.ExcelReportConfig("Jahresvergleich")
                BLL.Report.Excel.WriteExcel(m_datasource, datas, excelConfig, False)
                ' Success is judged only by whether a file exists at OutPutPath after writing.
                If IO.File.Exists(excelConfig.OutPutPath) Then
                    If MsgBox("Möchten Sie den Bericht öffnen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Bericht...") = MsgBoxResult.Yes Then
                        ' Process.Start on a file path opens it with the application associated
                        ' with its type.
                        Process.Start(excelConfig.OutPutPath)
                    End If
                Else
                    LogHandler.ShowError(GetType(FReport), "Fehler beim Erstellen des Berichtes!", New Exception("Bericht wurde nicht erstellt."))
                End If
            Else
                MsgBox("Bitte EBBs selektieren.", MsgBoxStyle.Information)
            End If

        Catch ex As Exception
            LogHandler.ShowError(GetType(FReport), "Fehler beim Jahresvergleich Bericht. " & ex.Message, ex)
        End Try
    End Sub

    Private Sub cmdJahresvergleichDataQuality_Click(sender As Object, e As EventArgs) Handles cmdJahresvergleichDataQuality.Click
        Try
            Dim sql As String = ""
            sql = GetSQLForJahresvergleichReport(True)
            ' This variant runs without any EBB selection; @funktion receives the displayed
            ' Schlagwort text of the combo box, not its AutoID value.
            Dim dt As DataTable = m_datasource.RunQueryTimeOut(sql, 180, {m_datasource.GetNewParameter("@startjahr", tbStartjahr.Value.ToString), m_datasource.GetNewParameter("@funktion", cbFunktionenDataQuality.Text)})
            Dim datas As New DataSet
            datas.Tables.Add(dt)
            Dim excelConfig As New TORTERIO.BLL.Report.ExcelReportConfig("Jahresvergleich")
            BLL.Report.Excel.WriteExcel(m_datasource, datas, excelConfig, False)
            If IO.File.Exists(excelConfig.OutPutPath) Then
                If MsgBox("Möchten Sie den Bericht öffnen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Bericht...") = MsgBoxResult.Yes Then
                    Process.Start(excelConfig.OutPutPath)
                End If
            Else
                LogHandler.ShowError(GetType(FReport), "Fehler beim Erstellen des Berichtes!", New Exception("Bericht wurde nicht erstellt."))
            End If

        Catch ex As Exception
            LogHandler.ShowError(GetType(FReport), "Fehler beim Jahresvergleich Bericht (DataQualityManagement). " & ex.Message, ex)
        End Try
    End Sub

    Private Function GetSQLForJahresvergleichReport(ByVal fromdataquality As Boolean) As String
        Dim sql As String = ""
        sql &= "Select" & vbNewLine
        sql &= "lieg.Wirtschaftskoerper As Wirtschaftseinheit, " & vbNewLine
        sql &= "lieg.Objekttyp As Objekttyp," & vbNewLine
        sql &= "lieg.LIEGID As 'Lieg ID',        " & vbNewLine
        sql &= "ebb.EBB_ID As 'EBB ID',     " & vbNewLine
        sql &= "ebb.BEZEICHNUNG As 'EBB Bezeichnung',    " & vbNewLine
        sql &= "zae.ZAEHLER_ID As 'ZählerID'," & vbNewLine
        sql &= "zae.ZAEHLER_NAME As 'Zählername'," & vbNewLine
        sql &= "zae.ZAEHLER_NR As 'Zählernummer',       " & vbNewLine
        sql &= "zae.Zaehlpunkt As 'Zählpunkt',        " & vbNewLine
        sql &= "grp.tarifgruppe AS Zählergruppe," & vbNewLine
        sql &= "energie.NAME As Energieträger,        " & vbNewLine
        sql &= "versorger.NAME AS Versorger," & vbNewLine
        sql &= "tarif.TARIFABKUERZ As 'Tarifmodell (Kurzcode)',     " & vbNewLine
        sql &= "tarif.Bezeichnung As 'Tarifmodell (Bezeichnung)',   " & vbNewLine
        sql &= "tarif.MENGENEINHEIT As Mengeneinheit," & vbNewLine
        sql &= "zae_sub.ZAEHLER_ID AS 'Ist Subzähler von',   " & vbNewLine
        sql &= "zae.ZAEHL_JA AS 'Zähler für EKZ',        " & vbNewLine
        sql &= "zae.ZAEHL_ME_JA AS 'Zähler für Mengenermittlung',     " & vbNewLine

        sql &= "Case            " & vbNewLine
        ' A blank begin date yields NULL; otherwise the first eight characters are tried as a
        ' date, e.g. '20190315' gives 15.03.2019, and anything TRY_CAST cannot read yields NULL.
        sql &= "WHEN LTRIM(RTRIM(zae.DATUM_BEGINN)) = '' THEN NULL       " & vbNewLine
        sql &= "WHEN TRY_CAST(SUBSTRING(zae.DATUM_BEGINN, 1, 8) AS DATE) Is Not NULL THEN    " & vbNewLine
        sql &= "Format(TRY_CAST(SUBSTRING(zae.DATUM_BEGINN, 1, 8) As Date), 'dd.MM.yyyy')    " & vbNewLine
        sql &= "ELSE NULL        END As 'Zähler-Beginn',        " & vbNewLine

        sql &= "Case            " & vbNewLine
        sql &= "WHEN LTRIM(RTRIM(zae.DATUM_ENDE)) = '' THEN NULL      " & vbNewLine
        sql &= "WHEN TRY_CAST(SUBSTRING(zae.DATUM_ENDE, 1, 8) AS DATE) Is Not NULL THEN    " & vbNewLine
        sql &= "Format(TRY_CAST(SUBSTRING(zae.DATUM_ENDE, 1, 8) As Date), 'dd.MM.yyyy')    " & vbNewLine
        sql &= "ELSE NULL        " & vbNewLine
        sql &= "End As 'Zähler-Ende',       " & vbNewLine

        sql &= "nachZaehler.ZAEHLER_NR As 'Nachfolger von Zähler',        " & vbNewLine
        sql &= "emmiss.FAKTOR As 'Energieträger/Tarifmodell - Emissionen (Faktor)'," & vbNewLine
        sql &= "emmiss_vers.Faktor As 'Versorger - Emissionen (Faktor)',        " & vbNewLine


        ' For energy carriers with EN_ART 'E' the einfachTarif column is shown as the reading, for
        ' all others Zaehlerstand.
        sql &= "Case when energie.EN_ART = 'E' then ext.einfachTarif else ext.Zaehlerstand end As 'Zählerstand',    " & vbNewLine
        sql &= "ext.Ablesedatum As 'Datum',        " & vbNewLine
        sql &= "ext.Anmerkung As 'Anmerkung',     " & vbNewLine

        ' The previous-year columns use unquoted names Zaehlerstand, Ablesedatum and Anmerkung,
        ' while the current-year columns carry the quoted headers above.
        sql &= "Case when energie.EN_ART = 'E' then prev_ext.einfachTarif else prev_ext.Zaehlerstand end AS Zaehlerstand,   " & vbNewLine

        sql &= "prev_ext.Ablesedatum AS Ablesedatum," & vbNewLine
        sql &= "prev_ext.Anmerkung As Anmerkung,        " & vbNewLine

        ' Responsible persons come from the pnr1 and pnr2 fields, resolved by database functions
        ' with ';' as separator.
        sql &= "dbo.PnrsToNames(ebb.pnr1,';','','') as 'EBB-Verantwortlicher 1',       " & vbNewLine
        sql &= "dbo.PnrsToEmails(ebb.pnr1,';') as 'E-Mail EBB1',        " & vbNewLine
        sql &= "dbo.PnrsToTel(dbo.ResolvePNRs(ebb.pnr1,';'),',') as 'Tel EBB1',    " & vbNewLine
        sql &= "pers1.AUSDAT As 'Austrittsdatum EBB1',        " & vbNewLine
        sql &= "pers1.PENSDT As 'Pensionierungsdatum EBB1',        " & vbNewLine
        sql &= "dbo.PnrsToNames(ebb.pnr2,';','','') as 'EBB-Verantwortlicher 2',      " & vbNewLine
        sql &= "dbo.PnrsToEmails(ebb.pnr2,';') as 'E-Mail EBB2',        " & vbNewLine
        sql &= "dbo.PnrsToTel(dbo.ResolvePNRs(ebb.pnr2,';'),',') as 'Tel EBB2',     " & vbNewLine
        sql &= "pers2.AUSDAT As 'Austrittsdatum EBB2',        " & vbNewLine
        sql &= "pers2.PENSDT As 'Pensionierungsdatum EBB2',      " & vbNewLine
        sql &= "ebb.EMAIL As 'E-Mail Dienststelle'    " & vbNewLine

        sql &= "FROM" & vbNewLine
        sql &= "t_em_zaehler zae " & vbNewLine
        ' At most one reading per meter is joined: the row of the start year with the latest
        ' Ablesedatum, parsed with style 104 (dd.mm.yyyy). Meters without such a reading still
        ' appear, with NULL reading columns.
        sql &= "Left Join T_EM_ENERGIE_EXTERNE_EINGABE ext On zae.ZAEHLER_ID = ext.zaehler_id And ext.AutoID = (Select top 1 autoid from T_EM_ENERGIE_EXTERNE_EINGABE ext2 where ext2.zaehler_id = ext.ZAEHLER_ID  And ext2.Jahr = @Startjahr order by convert(Date, Ablesedatum, 104) desc)" & vbNewLine
        sql &= "Left Join T_EM_TARIF_GRUPPE grp ON grp.tgru_id = zae.gruppe   " & vbNewLine
        sql &= "Left Join t_em_ebb ebb ON zae.EBB_ID = ebb.EBB_ID    " & vbNewLine
        sql &= "Left Join T_EM_ENERGIE energie ON energie.ENT_ID = zae.ENERGIETRAEGER    " & vbNewLine
        sql &= "Left Join T_EM_VERSORGER versorger ON versorger.VERSORGER_ID = zae.VERSORGER_ID    " & vbNewLine
        sql &= "Left Join T_LIEGENSCHAFT lieg ON lieg.LIEGID = ebb.LIEGID    " & vbNewLine
        sql &= "Left Join T_EM_TARIF tarif ON tarif.TARIF_ID = zae.TARIF_ID    " & vbNewLine
        sql &= "Left Join T_EM_ZAEHLER nachZaehler ON nachZaehler.ZAEHLER_ID = zae.NachfolgeZaehler    " & vbNewLine
        ' The same lookup for the year before, @Startjahr - 1, feeds the previous-year columns.
        sql &= "Left Join T_EM_ENERGIE_EXTERNE_EINGABE prev_ext On zae.ZAEHLER_ID = prev_ext.zaehler_id And prev_ext.AutoID = (Select top 1 autoid from T_EM_ENERGIE_EXTERNE_EINGABE prevext2 where prevext2.zaehler_id = prev_ext.ZAEHLER_ID  And prevext2.Jahr = @Startjahr -1 order by convert(Date, Ablesedatum, 104) desc) " & vbNewLine
        sql &= "Left Join t_em_zaehler zae_sub ON zae.SUBZAEHLER_ID = zae_sub.ZAEHLER_ID   " & vbNewLine
        ' Only person rows with DVERNR 1 are joined for the leaving and retirement dates.
        sql &= "Left Join T_FMS_Person pers1 ON pers1.PNR = ebb.pnr1 And pers1.DVERNR = 1    " & vbNewLine
        sql &= "Left Join T_FMS_Person pers2 ON pers2.PNR = ebb.pnr2 And pers2.DVERNR = 1    " & vbNewLine
        ' Emission factors are matched to the year of the current reading; without a start-year
        ' reading ext.Jahr is NULL and both factor columns stay NULL.
        sql &= "Left Join T_EM_EMISSION emmiss ON energie.ENT_ID = emmiss.ENT_ID And emmiss.Jahr = ext.Jahr And emmiss.EM_ID = 5    " & vbNewLine
        sql &= "Left Join T_EM_EMISSION_VERSORGER emmiss_vers ON energie.ENT_ID = emmiss_vers.ENT_ID And emmiss_vers.Jahr = ext.Jahr And emmiss_vers.EM_ID = 5 And Versorger.VERSORGER_ID = emmiss_vers.Versorger_ID    " & vbNewLine
        sql &= " WHERE " & vbNewLine

        If fromdataquality Then
            sql &= "ebb.ebb_id in (select EBB_ID from T_EM_EBB where LIEGID in (select rkvid from [Q_DataQualityManagementGetRkvidsToAreas_Report](@startjahr,@funktion)))" & vbNewLine
        Else
            sql &= "ebb.EBB_ID IN (SELECT value FROM STRING_SPLIT(@ebbids, ','))" & vbNewLine
        End If
        ' Meters without an end date are kept, as are those whose end date's first four characters
        ' are not less than the start year. A meter that ended the year before the start year
        ' drops out; one ending in the start year stays.
        sql &= "and ((ISNULL(zae.DATUM_ENDE,'') = '') or (@startjahr <= left(zae.DATUM_ENDE,4))) " & vbNewLine
        sql &= "order by ebb.EBB_ID" & vbNewLine
        Return sql
    End Function

    Private Sub LoadFunktionenDataQuality()
        Try
            Dim sql As String = "select Autoid, Schlagwort from T_DOC_SCHLAGWORT where Unterscheidung = 'Bezugsgroesse'"
            Dim dt As DataTable = m_datasource.RunQuery(sql)
            ' Display and value members are set first, and DataSource is assigned only when rows
            ' came back, so an empty or missing result leaves the combo box unchanged.
            Me.cbFunktionenDataQuality.DisplayMember = "Schlagwort"
            Me.cbFunktionenDataQuality.ValueMember = "AutoID"
            If Not dt Is Nothing Then
                If dt.Rows.Count > 0 Then
                    Me.cbFunktionenDataQuality.DataSource = dt
                End If
            End If

        Catch ex As Exception
            LogHandler.ShowError(GetType(FReport), "Fehler beim Laden der Funktionen " & ex.Message, ex)
        End Try
    End Sub
End Class
