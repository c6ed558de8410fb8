Imports System.IO
Imports System.Windows.Forms
Imports TORTERIO.PlugInLib
Imports TORTERIO.XMLStructure

Partial Public Class Energietraeger

    ''' <summary>
    ''' Builds a two-sheet Excel report from the template. Each sheet lists, per building and year,
    ''' the consumption amounts split into delivery (SummeLieferung) and SummeErzeugung, together
    ''' with costs. The method returns False if the dialog is cancelled, the template is missing or
    ''' any exception occurs, and True otherwise.
    ''' </summary>
    Public Function cmdReportEnergietraegerDetailGruppiert(ByVal ds As TORTERIODataSource, ByVal Startjahr As Integer, ByVal Endjahr As Integer, ByVal GruppenID As Integer, ByVal EinheitenID As Integer, ByVal basisjahr As Integer, ByVal EbbID As String, ByVal EmissionsID As Integer) As Boolean
        Try
            ' The parameters go into class fields shared with the other partial-class members.
            ' This method itself reads m_ds, m_gruppenID, m_einheitenID and m_ebbids from them
            ' again.
            m_ds = ds
            m_startjahr = Startjahr
            m_endjahr = Endjahr
            m_hgtbasisjahr = basisjahr
            m_gruppenID = GruppenID
            m_einheitenID = EinheitenID
            m_emissionsID = EmissionsID
            m_ebbids = EbbID

            ' Ends up as a comma-separated list of ent_id values that is placed into the IN clause
            ' of the main query.
            Dim entids As String = ""
            Dim gruppenbez As String = ""
            Dim einheitenbez As String = ""
            ' Maps each ent_id to the member short name (kbez) written in the last column. It is
            ' filled only when a group is reported.
            Dim energieträgerzuordung As New Dictionary(Of Integer, String)
            Dim progr As New FProgress
            ' A group ID of -1 means no group, so the user picks the carriers in a dialog. Closing
            ' the dialog with anything but OK returns False before Excel is started.
            If m_gruppenID = -1 Then
                ' Auswahl der Energieträger
                Dim fspeicherort As New FEnergietraegerAuflistung(m_ds)
                If fspeicherort.ShowDialog <> DialogResult.OK Then
                    Return False
                End If
                entids = fspeicherort.m_entid
            Else
                ' die Gruppe auflösen und die Einzelenergieträger in einen Array einfügen
                Dim strquery As String = "select ent_id from t_em_energie_gruppe where gid=" & m_gruppenID
                Dim dt As DataTable = m_ds.RunQuery(strquery)
                For Each datarow As DataRow In dt.Rows
                    ' Each member ID is followed by a comma, and TrimEnd then drops the last one.
                    ' For example, members 4 and 9 give "4,9," and then "4,9". A group with no
                    ' members leaves entids empty.
                    entids &= datarow.Item("ent_id") & ","
                Next
                entids = entids.TrimEnd(",")

                strquery = "select name as grpname from t_em_energie_gruppe_Def where id=" & m_gruppenID
                dt = m_ds.RunQuery(strquery)
                ' Rows(0) throws when no definition row exists for the group ID. The Catch then
                ' shows the message and returns False.
                gruppenbez = dt.Rows(0).Item("grpname").ToString
            End If

            ' A unit ID of -1 means no unit. einheitenbez then stays empty, and header cell (1,2)
            ' keeps the template text.
            If m_einheitenID <> -1 Then
                Dim strquery As String = "select name as einheitenname from T_EM_ENERGIE_EINHEITEN_DEF where id=" & m_einheitenID
                Dim dt As DataTable = m_ds.RunQuery(strquery)
                einheitenbez = dt.Rows(0).Item("einheitenname").ToString
            End If
            Dim vorlageeinzelne As String = Path.Combine(TORTERIO.PlugInLib.PlugInManager.AppDataPath, "Templates\EnergieReportVorlageEnergieträgerDetailGruppiertGebaeudepool.XLT")
            ' If the template is missing, the Else branch shows its full path and returns False.
            If File.Exists(vorlageeinzelne) = True Then
                progr.Show()
                FReport.WriteToProgressbar(progr, "", "Beginn des Berichts")
                ' die 1. Datei excel-liste erstellen
                Dim excelapp As Object = CreateObject("Excel.Application")
                excelapp.Visible = True
                excelapp.Workbooks.Open(vorlageeinzelne)
                Dim xlWorkbook As Object = excelapp.Workbooks(1)
                Dim xlWorksheet As Object = excelapp.Worksheets(1)
                Dim xlRange As Object = xlWorksheet.Range("A1")

                ' Datenbankabfrage
                Dim strquery As String = ""
                ' Returns one row per supplier, type, building, carrier, year, meter period and PV
                ' flag pair. A row's amount goes to SummeLieferung when the carrier name contains
                ' Lieferung, and to SummeErzeugung when it contains Photovoltaikanlage. Otherwise
                ' both columns are 0.
                strquery &= "select t_em_ebb.typ_id,T_EM_EBB.BEZEICHNUNG,T_EM_ENERGIE.NAME as NameEnergietraeger" & vbNewLine
                strquery &= ",sum(verbr.gmeh) as summe,sum(verbr.gmko) as kosten ,verbr.ebb_id,jahr,ENERGIETRAEGER,T_EM_ENERGIE.KURZBEZ,ME_VERGLEICH as tarifeinheit,T_EM_EBBTYP.TYPGRUPPE,T_EM_EBBTYP.typbezeichnung" & vbNewLine
                strquery &= " ,T_EM_ENERGIE.HEIZWERT,T_EM_ZAEHLER.ZAEHLER_PERIODE,T_EM_ZAEHLER.Photovoltaik_Eigentuemer,T_EM_ZAEHLER.Photovoltaik_Strombezieher" & vbNewLine
                strquery &= " , case when charindex('Lieferung',T_EM_ENERGIE.NAME)> 0 then sum(verbr.gmeh) else '0' end as SummeLieferung," & vbNewLine
                strquery &= "case when charindex('Photovoltaikanlage',T_EM_ENERGIE.NAME)> 0 then sum(verbr.gmeh) else '0' end as SummeErzeugung,t_em_versorger.name as versorgername" & vbNewLine
                ' The unit factor column, its join and the eid filter are added only when a unit
                ' is chosen. The eid condition then keeps only carriers that have a unit entry for
                ' that eid.
                If m_einheitenID <> -1 Then
                    strquery &= ",T_EM_ENERGIE_EINHEITEN.FAKTOR as einheitenfaktor "
                End If
                strquery &= "from T_EM_VERBRAUCH verbr" & vbNewLine
                strquery &= "left join t_em_zaehler on t_em_zaehler.zaehler_id = verbr.zaehler_id" & vbNewLine
                strquery &= "left join T_EM_VERSORGER on T_EM_ZAEHLER.VERSORGER_ID = T_EM_VERSORGER.VERSORGER_ID" & vbNewLine
                strquery &= "left join T_EM_EBB on T_EM_EBB.EBB_ID = verbr.EBB_ID" & vbNewLine
                strquery &= "left join T_EM_ENERGIE on T_EM_ENERGIE.ent_id = t_em_zaehler.energietraeger" & vbNewLine
                strquery &= "left join T_EM_TARIF on T_EM_TARIF.TARIF_ID = T_EM_ZAEHLER.TARIF_ID" & vbNewLine
                strquery &= "left join T_EM_EBBTYP on T_EM_EBBTYP.TYP_ID = T_EM_EBB.TYP_ID " & vbNewLine
                If m_einheitenID <> -1 Then
                    strquery &= "left join T_EM_ENERGIE_EINHEITEN on T_EM_ENERGIE_EINHEITEN.ENT_ID = T_EM_ENERGIE.ENT_ID " & vbNewLine
                End If
                strquery &= "where ENERGIETRAEGER in (" & entids & ")" & vbNewLine
                ' The years are compared as quoted text values.
                strquery &= " and   verbr.jahr >= '" & Startjahr & "' and  verbr.jahr <= '" & Endjahr & "'" & vbNewLine
                ' m_ebbids is inserted exactly as passed in, so it must already be a comma list of
                ' building IDs.
                strquery &= " and t_em_ebb.ebb_id in (" & m_ebbids & ")" & vbNewLine
                If m_einheitenID <> -1 Then
                    strquery &= "and t_em_energie_einheiten.eid = " & m_einheitenID & vbNewLine
                End If
                strquery &= " group by t_em_zaehler.VERSORGER_ID,T_EM_VERSORGER.NAME,t_em_ebb.TYP_ID,T_EM_EBB.BEZEICHNUNG,T_EM_ENERGIE.NAME,verbr.EBB_ID,JAHR,ENERGIETRAEGER,T_EM_ENERGIE.KURZBEZ," & vbNewLine
                strquery &= "ME_VERGLEICH,T_EM_EBBTYP.TYPGRUPPE,t_em_ebbtyp.typbezeichnung,T_EM_ENERGIE.HEIZWERT,T_EM_ZAEHLER.ZAEHLER_PERIODE,T_EM_ZAEHLER.Photovoltaik_Eigentuemer,T_EM_ZAEHLER.Photovoltaik_Strombezieher" & vbNewLine
                If m_einheitenID <> -1 Then
                    strquery &= ",T_EM_ENERGIE_EINHEITEN.FAKTOR "
                End If
                strquery &= " order by jahr,T_EM_EBB.BEZEICHNUNG" & vbNewLine
                Dim dt As DataTable = m_ds.RunQuery(strquery)

                ' möglicherweise muss ich das Ding zusammenfassen.

                Dim aktdatenverbrauch As New Dictionary(Of String, DataRow)
                ' Folds the query rows into one entry per key so that delivery and generation
                ' appear side by side in a single sheet row.
                For Each DataRow As DataRow In dt.Rows
                    ' The key leaves out supplier and carrier. All rows of one building, year and
                    ' PV flag pair therefore merge into one entry.
                    Dim schlüssel = DataRow("ebb_id") & "-" & DataRow("jahr") & "-" & DataRow("Photovoltaik_Eigentuemer") & "-" & DataRow("Photovoltaik_Strombezieher")
                    If aktdatenverbrauch.ContainsKey(schlüssel) = False Then
                        aktdatenverbrauch.Add(schlüssel, DataRow)
                    Else
                        Dim aktdatensatz = aktdatenverbrauch(schlüssel)
                        Dim akt_nametraeger As String = DataRow("NameEnergietraeger").ToString()
                        ' A delivery row replaces the kept entry and carries forward the totals
                        ' gathered so far. For example, a kept PV row with SummeErzeugung 800
                        ' followed by a delivery row of 300 leaves a delivery row with
                        ' SummeLieferung 300 and SummeErzeugung 800. The text columns of the
                        ' replaced entry then come from that newer row.
                        If akt_nametraeger.Contains("Lieferung") Then
                            ' DataRow column names are matched case-insensitively, so
                            ' summeLieferung and SummeLieferung are the same column. These
                            ' assignments change the rows of dt in place.
                            DataRow("summeLieferung") += aktdatensatz("summeLieferung")
                            DataRow("summeerzeugung") = aktdatensatz("summeerzeugung")
                            DataRow("kosten") += aktdatensatz("kosten")
                            aktdatenverbrauch(schlüssel) = DataRow
                        ElseIf akt_nametraeger.Contains("Photovoltaikanlage") Then
                            DataRow("summeErzeugung") += aktdatensatz("summeErzeugung")
                            DataRow("summelieferung") = aktdatensatz("summeLieferung")
                            DataRow("kosten") += aktdatensatz("kosten")
                            aktdatenverbrauch(schlüssel) = DataRow
                        Else
                            ' Other carriers add summe and kosten into the kept row. Their
                            ' SummeLieferung and SummeErzeugung are 0 from the query, so the
                            ' written amount columns stay unchanged.
                            aktdatensatz("summe") += DataRow("summe")
                            aktdatensatz("kosten") += DataRow("kosten")
                        End If
                    End If
                Next

                If aktdatenverbrauch.Count > 0 Then
                    ' The maximum is the raw row count, but the bar advances once per merged
                    ' entry. It can therefore stop before the end.
                    progr.ProgressBar1.Maximum = dt.Rows.Count
                    progr.ProgressBar1.Minimum = 0

                    Dim configarray As Array = xlWorksheet.UsedRange.Value2
                    ' Value2 of a multi-cell range is a 1-based array indexed (row, column), and
                    ' the earlier UsedRange read is replaced. Merged entries never outnumber query
                    ' rows, so rows + 10 leaves room. For example, 12 query rows give A1:Z22, and
                    ' 5 entries fill rows 3 to 7.
                    configarray = xlWorksheet.Range("A1:Z" & dt.Rows.Count + 10 & "").Value2
                    Dim startidx As Integer = 3
                    Dim startidy As Integer = 1
                    Dim idx As Integer = startidx
                    Dim idy As Integer = startidy
                    ' Row 1 is the header: cell (1,1) gets the group name and cell (1,2) the unit
                    ' name. Each is written only when it was loaded above.
                    If gruppenbez <> String.Empty Then
                        configarray(1, 1) = gruppenbez
                    End If
                    If einheitenbez <> String.Empty Then
                        configarray(1, 2) = einheitenbez
                    End If
                    If m_gruppenID <> -1 Then
                        Dim strgruppenquery As String = "select distinct ent_id,kbez from t_em_energie_gruppe where gid=" & m_gruppenID
                        Dim dtgruppe As DataTable = m_ds.RunQuery(strgruppenquery)
                        For Each datarow As DataRow In dtgruppe.Rows
                            ' Add throws on a duplicate key. A carrier listed in the group with
                            ' two different short names therefore ends in the Catch.
                            energieträgerzuordung.Add(datarow("ent_id"), datarow("kbez"))
                        Next
                    End If
                    ' Each entry fills one row, starting at row 3. Columns 1 to 10 hold type
                    ' group, building, year, net amount, delivery, generation, cost, the two PV
                    ' flags, and the short name when a group is used.
                    For Each datensatz As DataRow In aktdatenverbrauch.Values
                        progr.ProgressBar1.Value = progr.ProgressBar1.Value + 1
                        ' Typgruppe einfügen
                        configarray(idx, idy) = datensatz("typgruppe")
                        idy += 1
                        ' Gebäude einfügen
                        configarray(idx, idy) = datensatz("bezeichnung")
                        idy += 1
                        configarray(idx, idy) = datensatz("jahr")
                        idy += 1
                        ' summe einfügen
                        configarray(idx, idy) = datensatz("summeerzeugung") - datensatz("summeLieferung")
                        idy += 1
                        ' gesamtmenge
                        configarray(idx, idy) = datensatz("summeLieferung")
                        idy += 1
                        ' Anteil einfügen
                        configarray(idx, idy) = datensatz("summeerzeugung")
                        idy += 1
                        ' Kosten einfügen
                        configarray(idx, idy) = datensatz("kosten")
                        idy += 1
                        configarray(idx, idy) = datensatz("Photovoltaik_Strombezieher")
                        idy += 1
                        configarray(idx, idy) = datensatz("Photovoltaik_Eigentuemer")
                        idy += 1
                        ' Energieträger falls mit Gruppierung
                        If m_gruppenID <> -1 Then
                            ' The lookup uses the carrier ID. Because entids was built from the
                            ' same group, every carrier returned by the query has a short name
                            ' here.
                            configarray(idx, idy) = energieträgerzuordung(datensatz("Energietraeger"))
                        End If

                        idy += 1
                        ' The column counter goes back to the first column, and the next entry
                        ' moves down one row.
                        idy = startidy
                        idx += 1
                    Next
                    xlWorksheet.Range("A1:Z" & dt.Rows.Count + 10 & "").Value2 = configarray
                Else
                    ' The message appears, but the method still goes on to fill the second sheet.
                    MsgBox("Kein Ergebnis zu dem Energieträgern. ")
                End If
                ' The second sheet is filled from a fresh run of the same query. The first pass
                ' changed the rows of dt in place, so they cannot be reused.
                xlWorksheet = excelapp.Worksheets(2)
                xlWorksheet.Select()
                xlRange = xlWorksheet.Range("A1")

                ' Datenbankabfrage
                dt = m_ds.RunQuery(strquery)

                ' möglicherweise muss ich das Ding zusammenfassen.

                aktdatenverbrauch = New Dictionary(Of String, DataRow)
                For Each DataRow As DataRow In dt.Rows
                    ' The key also includes versorgername, so each supplier keeps its own row on
                    ' this sheet.
                    Dim schlüssel = DataRow("ebb_id") & "-" & DataRow("jahr") & "-" & DataRow("versorgername") & "-" & DataRow("Photovoltaik_Eigentuemer") & "-" & DataRow("Photovoltaik_Strombezieher")
                    If aktdatenverbrauch.ContainsKey(schlüssel) = False Then
                        aktdatenverbrauch.Add(schlüssel, DataRow)
                    Else
                        Dim aktdatensatz = aktdatenverbrauch(schlüssel)
                        Dim akt_nametraeger As String = DataRow("NameEnergietraeger").ToString()
                        If akt_nametraeger.Contains("Lieferung") Then
                            DataRow("summeLieferung") += aktdatensatz("summeLieferung")
                            DataRow("summeerzeugung") = aktdatensatz("summeerzeugung")
                            DataRow("kosten") += aktdatensatz("kosten")
                            aktdatenverbrauch(schlüssel) = DataRow
                        ElseIf akt_nametraeger.Contains("Photovoltaikanlage") Then
                            DataRow("summeErzeugung") += aktdatensatz("summeErzeugung")
                            DataRow("summelieferung") = aktdatensatz("summeLieferung")
                            DataRow("kosten") += aktdatensatz("kosten")
                            aktdatenverbrauch(schlüssel) = DataRow
                        Else
                            aktdatensatz("summe") += DataRow("summe")
                            aktdatensatz("kosten") += DataRow("kosten")
                        End If
                    End If
                Next

                If aktdatenverbrauch.Count > 0 Then
                    ' The maximum is twice the row count and the bar starts at 1.
                    progr.ProgressBar1.Maximum = dt.Rows.Count * 2
                    progr.ProgressBar1.Minimum = 0
                    progr.ProgressBar1.Value = 1

                    Dim configarray As Array = xlWorksheet.UsedRange.Value2
                    configarray = xlWorksheet.Range("A1:Z" & dt.Rows.Count + 10 & "").Value2
                    Dim startidx As Integer = 3
                    Dim startidy As Integer = 1
                    Dim idx As Integer = startidx
                    Dim idy As Integer = startidy
                    If gruppenbez <> String.Empty Then
                        configarray(1, 1) = gruppenbez
                    End If
                    If einheitenbez <> String.Empty Then
                        configarray(1, 2) = einheitenbez
                    End If
                    If m_gruppenID <> -1 Then
                        Dim strgruppenquery As String = "select distinct ent_id,kbez from t_em_energie_gruppe where gid=" & m_gruppenID
                        Dim dtgruppe As DataTable = m_ds.RunQuery(strgruppenquery)
                        For Each datarow As DataRow In dtgruppe.Rows
                            ' ContainsKey is needed here because the first sheet may already have
                            ' filled the map.
                            If energieträgerzuordung.ContainsKey(datarow("ent_id")) = False Then
                                energieträgerzuordung.Add(datarow("ent_id"), datarow("kbez"))
                            End If
                        Next
                    End If
                    For Each datensatz As DataRow In aktdatenverbrauch.Values
                        progr.ProgressBar1.Value = progr.ProgressBar1.Value + 1
                        ' Typgruppe einfügen
                        configarray(idx, idy) = datensatz("typgruppe")
                        idy += 1
                        ' Gebäude einfügen
                        configarray(idx, idy) = datensatz("bezeichnung")
                        idy += 1
                        configarray(idx, idy) = datensatz("jahr")
                        idy += 1
                        ' summe einfügen
                        configarray(idx, idy) = datensatz("summeerzeugung") - datensatz("summeLieferung")
                        idy += 1
                        ' gesamtmenge
                        configarray(idx, idy) = datensatz("summeLieferung")
                        idy += 1
                        ' Anteil einfügen
                        configarray(idx, idy) = datensatz("summeerzeugung")
                        idy += 1
                        ' Kosten einfügen
                        configarray(idx, idy) = datensatz("kosten")
                        idy += 1
                        ' versorger
                        configarray(idx, idy) = datensatz("versorgername")
                        idy += 1
                        configarray(idx, idy) = datensatz("Photovoltaik_Strombezieher")
                        idy += 1
                        configarray(idx, idy) = datensatz("Photovoltaik_Eigentuemer")
                        idy += 1
                        ' Energieträger falls mit Gruppierung
                        If m_gruppenID <> -1 Then
                            configarray(idx, idy) = energieträgerzuordung(datensatz("Energietraeger"))
                        End If

                        idy += 1
                        idy = startidy
                        idx += 1
                    Next
                    xlWorksheet.Range("A1:Z" & dt.Rows.Count + 10 & "").Value2 = configarray
                End If
            Else
                MsgBox("Keine Vorlage vorhanden." & vbNewLine & vorlageeinzelne)
                Return False
            End If

            ' The method returns True also when neither sheet found any rows.
            FReport.WriteToProgressbar(progr, "", "Bericht fertiggestellt.")
            Return True

        Catch ex As Exception
            ' Any failure, from a missing database row to an Excel call, ends here with a message
            ' and False. The Excel instance and everything already written stay open.
            MsgBox(ex.Message)
            Return False
        End Try

    End Function

End Class
