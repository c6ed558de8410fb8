' Builds a monthly consumption report in Excel. It copies the parameters into instance fields,
' opens the template workbook in a visible Excel instance, and queries one summed row per
' consumption record for the chosen EBB IDs and years. For each record, two more queries run. One
' fetches a kW quantity that decides whether the record is written at all; the other fetches the
' SOHT, SONT, WIHT and WINT work quantities for columns 13 to 16. The sheet block is read into an
' array once, filled in memory and written back in one assignment before columns are formatted.
Imports TORTERIO.XMLStructure
Imports TORTERIO.PlugIn
Imports TORTERIO.PlugIn.CReportData

Partial Public Class Energietraeger

    ''' <summary>
    ''' Returns True only after the sheet has been written. A missing template, an empty query
    ''' result or any exception yields False. Excel is driven through late binding on Object, which
    ''' only compiles with Option Strict off.
    ''' </summary>
    Public Function cmdReportLeistungVerbrauch(ByVal ds As TORTERIODataSource, ByVal Startjahr As Integer, ByVal Endjahr As Integer, ByVal GruppenID As Integer, ByVal EinheitenID As Integer, basisjahr As Integer, EbbID As String, ByVal EmissionsID As Integer) As Boolean
        'Report über Energiearbeitsbereiche
        Try
            ' The arguments are kept in instance fields; of these, this method only reads m_ds and
            ' m_ebbids back.
            m_ds = ds
            m_startjahr = Startjahr
            m_endjahr = Endjahr
            m_hgtbasisjahr = basisjahr
            m_gruppenID = GruppenID
            m_einheitenID = EinheitenID
            m_emissionsID = EmissionsID
            m_ebbids = EbbID

            ' Decides per record whether its row is written; it is set again for every record
            ' inside the loop below.
            Dim kwDefined As Boolean = False
            Dim templatepath As String = IO.Path.Combine(TORTERIO.PlugInLib.PlugInManager.AppDataPath, "Templates\EnergieReportVorlageVerbrauchMonatLeistung.XLT")

            'kontrollieren, ob die Vorlage für den Bericht vorliegt
            If IO.File.Exists(templatepath) Then

                'Fortschrittsbalken ---------------------------------
                Dim fp As New FProgress
                FReport.WriteToProgressbar(fp, "", "Beginn des Berichts")

                Dim appXL As Object
                ' CreateObject starts a new Excel instance on each call, which stays open and
                ' visible; the workbook is neither saved nor closed here.
                appXL = CreateObject("Excel.Application")
                appXL.Visible = True
                appXL.Workbooks.Open(templatepath)
                Dim wb As Object = appXL.Workbooks(1)
                Dim shReport As Object = appXL.Worksheets(1)
                Dim xlRange As Object = shReport.Range("A1")
                ' All output goes to the sheet named "Grunddaten"; if the template lacks it, the
                ' call throws and ends in the Catch.
                shReport = appXL.Worksheets("Grunddaten")

                shReport.Select()

                ' The years are joined into an SQL IN list, e.g. 2021 to 2023 gives
                ' "2021,2022,2023". If Startjahr is greater than Endjahr, the loop does not run
                ' and the IN clause is left empty.
                Dim years As String = ""
                For i As Integer = Startjahr To Endjahr
                    years &= i & ","
                Next
                years = years.TrimEnd(",")

                ' Only parts that parse as integers are kept, re-rendered from the parsed value,
                ' so "3, x, 12" gives "3" and "12". A Nothing value is treated as an empty string.
                Dim ebbIdList As New List(Of String)
                For Each idPart As String In If(m_ebbids, "").Split(","c)
                    Dim idValue As Integer
                    If Integer.TryParse(idPart, idValue) Then ebbIdList.Add(idValue.ToString())
                Next

                Dim lQuery As String = ""
                ' The GROUP BY includes VB_ID and both period dates, so each group holds the rows
                ' of a single consumption record; SGMKO is rounded to two decimals.
                lQuery &= "SELECT T_EM_VERBRAUCH.EBB_ID,  round(Sum(T_EM_VERBRAUCH.GMKO),2) AS SGMKO,  Sum(T_EM_VERBRAUCH.GMEH) AS SGMEH, " & vbNewLine
                lQuery &= " T_EM_VERBRAUCH.JAHR, T_EM_ZAEHLER.zaehler_nr,T_EM_ZAEHLER.ENERGIETRAEGER,T_EM_EBB.BEZEICHNUNG,T_EM_EBBTYP.TYPBEZEICHNUNG,T_EM_EBBTYP.TYPGRUPPE" & vbNewLine
                lQuery &= ",t_em_energie.kurzbez, t_em_energie.name as energiename,T_EM_ZAEHLER.zaehler_name,T_EM_VERBRAUCH.VB_ID," & vbNewLine

                ' Monat compares characters 7-8 (day) of ZEIT_VON and ZEIT_BIS and returns
                ' characters 5-6 (month) of one of them. If the start day is lower, the start
                ' month is taken, otherwise the end month. Example: 20230101 to 20230131 gives
                ' "01"; 20230115 to 20230214 gives "02".
                lQuery &= "case when 31-substring(T_EM_VERBRAUCH.ZEIT_VON,7,2) > 31-substring(T_EM_VERBRAUCH.ZEIT_BIS,7,2) then" & vbNewLine
                lQuery &= "			substring(T_EM_VERBRAUCH.ZEIT_VON,5,2)" & vbNewLine
                lQuery &= "	 else " & vbNewLine
                lQuery &= "	 substring(T_EM_VERBRAUCH.ZEIT_bis,5,2)" & vbNewLine
                lQuery &= "	 end as Monat" & vbNewLine

                lQuery &= "  FROM T_EM_VERBRAUCH " & vbNewLine
                lQuery &= " INNER JOIN T_EM_ZAEHLER ON T_EM_VERBRAUCH.ZAEHLER_ID = T_EM_ZAEHLER.ZAEHLER_ID" & vbNewLine
                lQuery &= "  INNER JOIN T_EM_TARIF ON T_EM_VERBRAUCH.TARIF_ID = T_EM_TARIF.TARIF_ID" & vbNewLine
                lQuery &= "  left join T_EM_ENERGIE on T_EM_ENERGIE.ENT_ID = T_EM_ZAEHLER.ENERGIETRAEGER" & vbNewLine
                lQuery &= "	left join T_EM_EBB on T_EM_EBB.EBB_ID = T_EM_ZAEHLER.EBB_ID" & vbNewLine
                lQuery &= "left join T_EM_EBBTYP on T_EM_EBB.TYP_ID = T_EM_EBBTYP.TYP_ID" & vbNewLine
                lQuery &= "     WHERE T_EM_VERBRAUCH.EBB_ID in ( " & String.Join(",", ebbIdList) & ")" & vbNewLine
                lQuery &= "  and T_EM_VERBRAUCH.JAHR in (" & years & ")" & vbNewLine
                lQuery &= "   GROUP BY T_EM_VERBRAUCH.EBB_ID, T_EM_VERBRAUCH.JAHR, T_EM_TARIF.ME_VERGLEICH,t_em_zaehler.zaehler_nr,T_EM_EBB.BEZEICHNUNG,T_EM_EBBTYP.TYPBEZEICHNUNG,T_EM_EBBTYP.TYPGRUPPE " & vbNewLine
                lQuery &= " ,t_em_energie.kurzbez, t_em_energie.name,T_EM_ZAEHLER.zaehler_name " & vbNewLine
                lQuery &= " ,T_EM_ZAEHLER.ENERGIETRAEGER,T_EM_VERBRAUCH.VB_ID,T_EM_VERBRAUCH.ZEIT_VON,T_EM_VERBRAUCH.ZEIT_BIS" & vbNewLine
                ' The ordering is by type group, EBB, energy name and year, not by meter, so rows
                ' of one meter need not be adjacent.
                lQuery &= "  order by T_EM_EBBTYP.TYPGRUPPE,T_EM_VERBRAUCH.EBB_ID,T_EM_ENERGIE.name,JAHR"

                Dim dt As DataTable = m_ds.RunQuery(lQuery)
                If dt.Rows.Count > 0 Then
                    ' The first row of each run of equal zaehler_nr, in query order, that reports
                    ' month 12 is relabelled "01"; later rows keep their month. Because zaehlernr
                    ' starts empty, the first row always counts as a new meter. The change is made
                    ' only in the DataTable.
                    Dim zaehlernr As String = ""
                    For Each r As DataRow In dt.Rows
                        If zaehlernr = String.Empty OrElse r.Item("zaehler_nr") <> zaehlernr Then
                            If r.Item("monat") = 12 Then
                                r.Item("monat") = "01"
                            End If
                        End If
                        zaehlernr = r.Item("zaehler_nr")
                    Next

                    Dim values2 As System.Array
                    values2 = shReport.UsedRange.Value2
                    ' A1:Z(n+10) is read as a 1-based array of n+10 rows by 26 columns, e.g.
                    ' A1:Z15 for 5 records, so the header plus at most n data rows always fit.
                    ' Cells not overwritten keep the values read from the sheet.
                    values2 = shReport.Range("A1:Z" & (dt.Rows.Count + 10) & "").Value2


                    Dim rowsMax, ColsMax, iRow, iCol As Integer
                    ' iRow stays 1, so iCol = iRow restarts each data row at column 1; rowsMax is
                    ' the next array row to fill.
                    iRow = 1
                    iCol = 1
                    rowsMax = iRow
                    ColsMax = iCol

                    'Kopftitel 
                    'Typgruppe	Typkommentar	Bezeichnung	Zählername	Zählernr	Kurzbez.	Energieträgername	Jahr	Monat	Kosten	Menge	KW Menge	Verbrauch SOHT	Verbrauch SONT	Verbrauch WIHT	Verbrauch WINT
                    values2(rowsMax, 1) = "Typgruppe"
                    values2(rowsMax, 2) = "Typbezeichnung"
                    values2(rowsMax, 3) = "Bezeichnung"
                    values2(rowsMax, 4) = "Zählername"
                    values2(rowsMax, 5) = "Zählernr"
                    values2(rowsMax, 6) = "Kurzbez."
                    values2(rowsMax, 7) = "Energieträgername"
                    values2(rowsMax, 8) = "Jahr"
                    values2(rowsMax, 9) = "Monat"
                    values2(rowsMax, 10) = "Kosten"
                    values2(rowsMax, 11) = "Menge"

                    values2(rowsMax, 12) = "KW Menge"
                    values2(rowsMax, 13) = "Verbrauch SOHT"
                    values2(rowsMax, 14) = "Verbrauch SONT"
                    values2(rowsMax, 15) = "Verbrauch WIHT"
                    values2(rowsMax, 16) = "Verbrauch WINT"

                    rowsMax = rowsMax + 1

                    For Each row As DataRow In dt.Rows
                        iCol = iRow
                        ' Looks up the first detail row of this record whose article has unit 'kw'
                        ' and lstmenge = 1; GetFirstRow gives Nothing when there is none.
                        lQuery = "select  menge from T_EM_VERBRAUCH_DETAIL " & vbNewLine
                        lQuery &= "left join T_EM_ARTIKEL on T_EM_VERBRAUCH_DETAIL.ARTIKEL_ID = T_EM_ARTIKEL.ARTIKEL_ID" & vbNewLine
                        lQuery &= " left join T_EM_TARIF_ARTIKEL taart on taart.ARTIKEL_ID = T_EM_VERBRAUCH_DETAIL.ARTIKEL_ID and taart.TARIF_ID = T_EM_VERBRAUCH_DETAIL.TARIF_ID" & vbNewLine
                        lQuery &= "where VB_ID = " & row.Item("vb_id") & "  and T_EM_ARTIKEL.MENGENEINHEIT='kw'" & vbNewLine
                        lQuery &= "and lstmenge = 1" & vbNewLine
                        Dim lDRfound As DataRow = m_ds.GetFirstRow(lQuery)

                        ' A record is skipped only when such a kW row exists and its quantity is
                        ' 0. Without a kW row the record is still written, and column 12 keeps
                        ' what was read from the sheet.
                        If Not lDRfound Is Nothing AndAlso lDRfound.Item("menge") = 0 Then
                            kwDefined = False
                        Else
                            kwDefined = True
                        End If

                        If kwDefined = True Then
                            values2(rowsMax, iCol) = row.Item("typgruppe").ToString
                            iCol = iCol + 1
                            values2(rowsMax, iCol) = row.Item("typbezeichnung").ToString
                            iCol = iCol + 1
                            values2(rowsMax, iCol) = row.Item("bezeichnung").ToString
                            iCol = iCol + 1
                            values2(rowsMax, iCol) = row.Item("zaehler_name").ToString
                            iCol = iCol + 1
                            values2(rowsMax, iCol) = row.Item("zaehler_nr").ToString
                            iCol = iCol + 1
                            values2(rowsMax, iCol) = row.Item("KURZBEZ").ToString
                            iCol = iCol + 1
                            values2(rowsMax, iCol) = row.Item("energiename").ToString
                            iCol = iCol + 1
                            values2(rowsMax, iCol) = row.Item("jahr")
                            iCol = iCol + 1
                            values2(rowsMax, iCol) = row.Item("Monat")

                            iCol = iCol + 1
                            ' Cost and quantity are written as strings with six decimals,
                            ' formatted by FormatNumber in the current culture.
                            values2(rowsMax, iCol) = FormatNumber(row.Item("sgmko"), 6)
                            iCol = iCol + 1
                            values2(rowsMax, iCol) = FormatNumber(row.Item("sgmeh"), 6)
                            iCol = iCol + 1

                            If (Not lDRfound Is Nothing) Then
                                values2(rowsMax, iCol) = lDRfound.Item("menge")
                            End If

                            iCol = iCol + 1
                            ' Sums the quantities of the four work articles for the same EBB,
                            ' year, meter number, energy carrier and VB_ID. The meter number is
                            ' the only quoted text value and has its quotes doubled; the other
                            ' values come from the first query's result.
                            lQuery = "select distinct  art.ARTIKEL_ID,KURZNAME" & vbNewLine
                            lQuery &= ",sum(det.MENGE) as menge,det.VB_ID,verb.JAHR" & vbNewLine
                            lQuery &= " from T_EM_ARTIKEL art" & vbNewLine
                            lQuery &= "left join T_EM_VERBRAUCH_DETAIL det on det.ARTIKEL_ID = art.ARTIKEL_ID" & vbNewLine
                            lQuery &= "left join t_em_verbrauch verb on det.VB_ID = verb.VB_ID " & vbNewLine
                            lQuery &= "left join T_EM_ZAEHLER zae on zae.ZAEHLER_ID = verb.ZAEHLER_ID " & vbNewLine
                            ' Each value goes into the column of its SOHT, SONT, WIHT or WINT
                            ' header, read from characters 10-13 of KURZNAME, so an article with
                            ' no row leaves its column empty.
                            lQuery &= "where (art.KURZNAME like 'E-NE-Arb-WIHT%' or art.KURZNAME like 'E-NE-Arb-WINT%' or art.KURZNAME like 'E-NE-Arb-SOHT%' or art.KURZNAME like 'E-NE-Arb-SONT%')" & vbNewLine
                            lQuery &= "and det.EBB_ID =" & row.Item("ebb_id") & " and  verb.jahr='" & row.Item("jahr") & "'" & vbNewLine
                            lQuery &= "and zae.ZAEHLER_NR='" & row.Item("zaehler_nr").ToString().Replace("'", "''") & "'" & vbNewLine
                            lQuery &= "and zae.ENERGIETRAEGER = " & row.Item("energietraeger") & " and det.vb_id=" & row.Item("vb_id") & vbNewLine
                            lQuery &= "group by  art.ARTIKEL_ID,KURZNAME,det.VB_ID,verb.JAHR,zae.ZAEHLER_NAME" & vbNewLine
                            lQuery &= "order by verb.jahr,art.kurzname" & vbNewLine
                            Dim dt2 As DataTable = m_ds.RunQuery(lQuery)

                            If dt2.Rows.Count > 0 Then
                                For Each row2 As DataRow In dt2.Rows
                                    Dim menge As String = row2.Item("menge").ToString
                                    ' The LIKE patterns make characters 10-13 one of the four
                                    ' keys, with case evened out by UCase, so the offset is 0 to
                                    ' 3. WINT, for example, lands in column 13 + 3 = 16.
                                    values2(rowsMax, iCol + Array.IndexOf({"SOHT", "SONT", "WIHT", "WINT"}, UCase(Mid(row2.Item("KURZNAME"), 10, 4)))) = menge
                                Next

                            End If

                            ' rowsMax advances only for written records, so skipped ones leave no
                            ' blank line.
                            rowsMax = rowsMax + 1

                        End If


                    Next
                    ' Writes the whole array back in one call; rows below rowsMax return what was
                    ' read from the template.
                    shReport.Range("A1:Z" & (dt.Rows.Count + 10) & "").Value2 = values2
                    '----------------------------------------------------------------------------------------------

                    'Spaltenbreiten aufeinander festlegen -------------------------
                    shReport.Columns("A:Z").EntireColumn.Autofit

                    ' Text format is set after the values are written, so it does not change how
                    ' Excel has already stored the entered cells.
                    shReport.Columns("D:D").NumberFormat = "@"
                    shReport.Columns("E:E").NumberFormat = "@"

                    '-------------------------------------------------------------

                    FReport.WriteToProgressbar(fp, "", "Bericht fertiggestellt.")

                    ' This is the only True path. With no query rows, the If is left and the
                    ' function ends with its default False, leaving Excel open on the unfilled
                    ' template.
                    Return True
                End If
            Else
                ' A missing template shows its path, and the function then also ends with the
                ' default False.
                MsgBox("Keine Vorlage vorhanden." & vbNewLine & templatepath)
            End If
        Catch ex As System.Exception
            ' Any exception, including query errors, ends here with its message shown; Excel stays
            ' open in whatever state it reached.
            MsgBox(ex.Message)
            Return False
        End Try
    End Function

End Class
