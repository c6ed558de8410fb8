' Builds a building-pool energy report from a Statistik Austria Excel template and offers to save
' it as EnergieStatAustria.xlsx in a folder the user picks. The single method first stores its
' arguments in class fields, which the later queries and helper calls read. It then resolves the
' unit and emission names and, when a group is chosen, runs one consumption query per EBB row,
' energy-carrier short name and meter flag. Each result is folded into per-year totals on the
' "Grunddaten" sheet, and per-year reference quantities are gathered for
' "Grunddaten_Bezugsgroessen". A pool list goes to "Poolübersicht", and any exception ends in a
' message box.
Imports System.IO
Imports TORTERIO.XMLStructure

Partial Public Class Energietraeger


#Region "Reports"


    ''' <summary>
    ''' Berichtstyp selects the behaviour: "G" adds the m_EbbIDTyp filter and fills arr, "EBB-Typen"
    ''' and "EBB" restrict consumption to EbbID. A gruppenid or einheitenid of -1 means none was
    ''' chosen. EbbID and TypIDs are comma-separated id lists.
    ''' </summary>
    Public Sub cmdReportGebaeudepoolStatistikAustriaUmbau(ByVal Berichtstyp As String, ByVal ds As TORTERIODataSource, ByVal startjahr As Integer, endjahr As Integer, ByVal gruppenid As Integer, einheitenid As Integer, ByVal basisjahr As Integer, ByVal EbbID As String, EmissionsID As Integer, TypIDs As String)
        ' Receives the EBB rows of the group query below, so it stays empty when no group is
        ' chosen and the "G" pool list then writes no names.
        Dim EBBs As New DataTable
        ' Remember the sheet row (az) and year column (ba) that last received reference quantities
        ' in arr, so consecutive consumption rows of the same year and row trigger only one
        ' getBezugsgroessen call.
        Dim az, ba As Integer
        Try

            '* Berichtstyp 

            m_ds = ds
            ' Start year, end year and base year are kept in class fields for the remainder of
            ' this report run.
            m_startjahr = startjahr
            m_endjahr = endjahr
            m_hgtbasisjahr = basisjahr

            ' The progress form is only shown inside the group branch, after the EBB rows are
            ' known.
            Dim p As New FProgress

            m_gruppenID = gruppenid
            m_einheitenID = einheitenid
            m_emissionsID = EmissionsID
            ' Both id lists pass through PruefeIdListe before they are spliced into IN (...)
            ' clauses and split below.
            EbbID = PruefeIdListe(EbbID)
            TypIDs = PruefeIdListe(TypIDs)
            m_ebbids = EbbID
            m_TypIDs = TypIDs

            If TypIDs <> String.Empty Then

                ' Each entry is pasted into the query unquoted, so the list must contain plain
                ' numeric ids.
                Dim TypID_split As String() = TypIDs.ToString().Split(",")
                For a = 0 To TypID_split.Length - 1
                    m_TypIDsList.Add(TypID_split(a))

                    ' Typ durch seine Typgruppe ersetzen
                    Dim Typabfrage As String = "select * from t_em_ebbtyp where  typ_id=" & TypID_split(a)
                    ' The type's row must exist, because Rows(0) is read without a count check;
                    ' otherwise the exception lands in the Catch at the end.
                    Dim dtTyp As DataTable = m_ds.RunQuery(Typabfrage)

                    ' A type whose name differs from its typgruppe is a group member; the group
                    ' itself is the row whose typbezeichnung and typgruppe both equal that group
                    ' name. The member id is swapped for the group's id only when the group id is
                    ' not yet in the list. Example with "5,2", where 5 belongs to group 2: 5 is
                    ' replaced by 2, and then 2 is added again. With "2,5", 5 stays because 2 is
                    ' already present.
                    If dtTyp.Rows(0).Item("typbezeichnung") <> dtTyp.Rows(0).Item("typgruppe") Then
                        ' Apostrophes in the group name are doubled so the text literal stays
                        ' valid SQL.
                        Dim Gruppenabfrage As String = "select typ_id from t_em_ebbtyp where typbezeichnung='" & dtTyp.Rows(0).Item("typgruppe").ToString().Replace("'", "''") & "' and typgruppe='" & dtTyp.Rows(0).Item("typgruppe").ToString().Replace("'", "''") & "'"
                        Dim dtGruppe As DataTable = m_ds.RunQuery(Gruppenabfrage)

                        ' CStr makes the group id a string, because the list holds the split
                        ' string entries.
                        If Not m_TypIDsList.Contains(CStr(dtGruppe.Rows(0).Item("typ_id"))) Then
                            m_TypIDsList.Remove(TypID_split(a))
                            m_TypIDsList.Add(CStr(dtGruppe.Rows(0).Item("typ_id")))
                        End If
                    End If
                Next

            End If

            m_Berichtstyp = Berichtstyp

            Dim Einheitenabfrage As String

            ' Without a chosen unit, m_Einheitenname keeps its previous value, and consumption is
            ' later summed unconverted.
            If m_einheitenID <> -1 Then


                Einheitenabfrage = "select name as einheitenname from t_em_energie_einheiten_def where id=" & CStr(m_einheitenID)
                Dim ErgebnisERG As DataRow = m_ds.GetFirstRow(Einheitenabfrage)

                m_Einheitenname = ErgebnisERG.Item("einheitenname").ToString()

            End If


            ' The emission name is looked up even without a group, and it ends up in cell C1 only
            ' inside the group branch.
            Dim Emissionsabfrage As String = "select name as emissionsname from t_em_emission_def where id=" & CStr(m_emissionsID)
            Dim Ergebnis As DataRow = m_ds.GetFirstRow(Emissionsabfrage)

            m_Emissionsname = Ergebnis.Item("emissionsname").ToString()

            ' The start year must lie strictly between 1970 and 2100. The end year only needs four
            ' digits; IsNumeric is always true for Integer fields. When the check fails, the
            ' method ends without any message. Example: 2015–2022 passes, 1970–2022 does not.
            If IsNumeric(m_startjahr) AndAlso m_startjahr > 1970 AndAlso m_startjahr < 2100 AndAlso m_startjahr.ToString.Length = 4 AndAlso IsNumeric(m_endjahr) AndAlso m_endjahr.ToString.Length = 4 Then

                Dim strTemplate As String = ""

                ' "G", "EBB-Typen" and "EBB" all load the same template file from the Templates
                ' folder under AppDataPath. Any other report type leaves strTemplate empty.
                If Berichtstyp = "G" Then

                    strTemplate = Path.Combine(TORTERIO.PlugInLib.PlugInManager.AppDataPath, "Templates\EnergieReportVorlageEnergieträgerGebaeudepool_StatAustria.XLTX")

                ElseIf Berichtstyp = "EBB-Typen" OrElse Berichtstyp = "EBB" Then

                    strTemplate = Path.Combine(TORTERIO.PlugInLib.PlugInManager.AppDataPath, "Templates\EnergieReportVorlageEnergieträgerGebaeudepool_StatAustria.XLTX")

                End If

                If File.Exists(strTemplate) Then
                    Dim fiTemplate As New FileInfo(strTemplate)
                    '* neue Arbeitsmappe im Hintergrund mit Vorlage erzeugen

                    Using pk As New OfficeOpenXml.ExcelPackage(fiTemplate)

                        ' Data rows start at row 3 of "Grunddaten": row 1 holds the header and row
                        ' 2 is left to the template.
                        Dim ws As OfficeOpenXml.ExcelWorksheet = pk.Workbook.Worksheets("Grunddaten")
                        Dim start_zeile = 7
                        Dim einheiten As New List(Of String)
                        Dim Parameter As New List(Of String)
                        ' Filled below with one entry per consumption year, starting at 7 and
                        ' growing by 3 (2015 → 7, 2016 → 10).
                        Dim spalte As New Dictionary(Of Integer, String)
                        ' Only allocated for report type "G"; every write to it is guarded by the
                        ' same check.
                        Dim arr As Array = Nothing
                        ' Keyed by "EBB id-year", so dtebb gets exactly one reference-quantity row
                        ' per EBB and year, however many energy carriers or meter flags produce
                        ' data for it.
                        Dim ebbdict As New Dictionary(Of String, DataRow)
                        ' Collects the reference quantities per EBB and year in insertion order;
                        ' they are copied to "Grunddaten_Bezugsgroessen" at the end.
                        Dim dtebb = New DataTable
                        dtebb.Columns.Add("EBB_ID")
                        dtebb.Columns.Add("EBB_Bezeichnung")
                        dtebb.Columns.Add("EBB_Typ")
                        dtebb.Columns.Add("EBB_Zeitraum")
                        dtebb.Columns.Add("M2Beh")
                        dtebb.Columns.Add("Solar")
                        dtebb.Columns.Add("kwp")
                        Dim o = dtebb.NewRow
                        Dim dictbezugsgrössen As New Dictionary(Of Integer, Double)

                        Dim EBBZeitraeume = New DataTable

                        ' With no group, the whole data section is skipped: only the header name,
                        ' the pool list and an empty reference sheet are produced.
                        If m_gruppenID <> -1 Then

                            Dim daten As New Dictionary(Of String, String)

                            Dim abfrage As String = "select * from t_em_energie_gruppe_def where id=" & CStr(m_gruppenID)
                            Dim ergebnist As DataRow = m_ds.GetFirstRow(abfrage)

                            ' kbez and Lbez are parallel comma lists, and daten maps each short
                            ' name to the long name at the same position. Example: "ST,GA" with
                            ' "Strom,Gas" gives ST → Strom. A shorter Lbez list or a repeated
                            ' short name raises an exception that reaches the Catch.
                            Dim spliter = ergebnist.Item("kbez").ToString().Split(",")
                            Dim splitLBez = ergebnist.Item("Lbez").ToString.Split(",")

                            For xag = 0 To spliter.Length - 1
                                daten.Add(spliter(xag), splitLBez(xag))

                            Next

                            Dim dictverbrauch As New Dictionary(Of String, Double)

                            ' Overall consumption per year, for every meter whose energy carrier
                            ' has a name, with the summed gmeh divided by 1000. The years are
                            ' compared as quoted strings.
                            Dim abfrageverbrauch As String = "select sum(gmeh)/1000 as summe,jahr from  t_em_verbrauch a left join t_em_zaehler c on a.zaehler_id = c.zaehler_id left join t_em_energie on c.energietraeger = t_em_energie.ent_id "
                            abfrageverbrauch += " where name is not null  and jahr >='" & m_startjahr & "'" & " and jahr <='" & m_endjahr & "'"
                            abfrageverbrauch += "  group by jahr order by jahr"

                            ' GROUP BY jahr yields each year once, so the Add calls below cannot
                            ' hit a duplicate key.
                            EBBZeitraeume = m_ds.RunQuery(abfrageverbrauch)
                            For Each Zeitraumzeile As DataRow In EBBZeitraeume.Rows

                                dictverbrauch.Add(Zeitraumzeile.Item("jahr"), Zeitraumzeile.Item("summe"))
                                spalte.Add(Zeitraumzeile.Item("jahr").ToString(), start_zeile)
                                start_zeile += 3

                            Next

                            ' The aliases hide what is selected: "typgruppe" is the EBB's
                            ' bezeichnung, "typ_id" is its ebb_id, and "EBBTypGruppe" is the type
                            ' group. Every row2 "typ_id" below is therefore an EBB id. EBBs with
                            ' an empty name are excluded, and the rows are ordered by type name.
                            Dim filtertyp As String = "select  bezeichnung as typgruppe,ebb_id as typ_id,t_em_ebbtyp.typgruppe as EBBTypGruppe from t_em_ebb left join t_em_ebbtyp on  t_em_ebbtyp.typ_id=t_em_ebb.typ_id" & vbCrLf
                            filtertyp += "where t_em_ebb.BEZEICHNUNG <> ''"
                            filtertyp += "and t_em_ebb.ebb_id in (" & m_ebbids & ")" & vbCrLf
                            filtertyp += "order by typbezeichnung"

                            Dim subebbtypen As DataTable = m_ds.RunQuery(filtertyp)
                            EBBs = subebbtypen

                            ' One row per distinct short name (kbez) of the chosen group's energy
                            ' carriers, carrying the group name and ordered by kbez.
                            Dim typenabfrage As String = "Select distinct GID, NAME, T_EM_ENERGIE_GRUPPE.kbez from t_em_energie_gruppe "
                            typenabfrage += " left join T_EM_ENERGIE_GRUPPE_DEF on T_EM_ENERGIE_GRUPPE_DEF.ID = T_EM_ENERGIE_GRUPPE.GID "
                            typenabfrage += " where GID =" & CStr(m_gruppenID) & " order by T_EM_ENERGIE_GRUPPE.kbez"

                            Dim gruppenenergietraeger As DataTable = m_ds.RunQuery(typenabfrage)
                            Dim dictebbparameter As New Dictionary(Of Integer, String)
                            Dim kbezgespeichert As New Dictionary(Of String, String)
                            Dim a = 2
                            ' b is the first data row. aa walks one row for each EBB × kbez ×
                            ' meter flag combination: row = 3 + (EBB index · K + kbez index) · 2 +
                            ' flag index, with K kbez rows. With K = 2 that gives EBB0 ST J → 3,
                            ' ST N → 4, GA J → 5, GA N → 6, EBB1 ST J → 7.
                            Dim b As Integer = 3
                            Dim aa As Integer = b
                            Dim faktor As Integer = 7
                            ' Holds the EBB id for which SetEbbIDTyp last ran; 0 forces the first
                            ' call.
                            Dim aktuelltyp As Integer = 0
                            ' Meter flags in processing order: "J" first, then "N", each matched
                            ' against ZAEHL_JA.
                            Dim a_split As String() = "J,N".ToString().Split(",")
                            ' Report type G also keeps every written cell in arr, one row per sheet row
                            ' and one column up to the last year's columns.
                            If Berichtstyp = "G" Then arr = New Object(b + subebbtypen.Rows.Count * gruppenenergietraeger.Rows.Count * a_split.Length, GetColumnNumberEnergietraeger(2030) + 2) {}
                            ' With E EBB rows and K kbez rows, aa runs from 3 to 2 + 2·E·K, inside
                            ' arr's inclusive row bound of 3 + 2·E·K. Example: E = 2, K = 2 gives
                            ' rows 3..10 against a bound of 11.
                            p.Show()
                            FReport.WriteToProgressbar(p, "", "Beginn des Berichts")
                            p.ProgressBar1.Minimum = 0
                            ' The bar advances once per EBB row, so its maximum is the EBB count.
                            p.ProgressBar1.Maximum = subebbtypen.Rows.Count
                            ' Caches each consumption result by EBB id, group, flag, kbez and
                            ' unit, so a repeated combination reuses the table instead of running
                            ' the query again.
                            Dim mydic As New Dictionary(Of String, DataTable)

                            For Each row2 As DataRow In subebbtypen.Rows

                                p.ProgressBar1.Value += 1

                                ' Parameterzeilen bei den Typen

                                For Each row3 As DataRow In gruppenenergietraeger.Rows ' Energieträgerzeilen

                                    For n = 0 To a_split.Length - 1

                                        ' True only for the very first combination. It writes the
                                        ' group name into A1 and the "Typgruppen" heading into
                                        ' column 108 once.
                                        If aa = b Then ' Kopf und pro Typ: zwei Zeilen im xls
                                            ws.Cells(1, 1).Value = row3.Item("name")
                                            ws.Cells(1, 108).Value = "Typgruppen"
                                        End If
                                        ' Fixed columns per row: 1 long name, 2 kbez, 4 EBB name,
                                        ' 5 EBB id, 108 type group and 109 EBB id. Column 3 (unit)
                                        ' and column 6 (JA/NEIN) are written only when data
                                        ' exists. A kbez missing from the group definition's list
                                        ' makes the daten lookup throw.
                                        ws.Cells(aa, 1).Value = daten(row3.Item("kbez"))
                                        ws.Cells(aa, 2).Value = row3.Item("kbez")
                                        ws.Cells(aa, 4).Value = row2.Item("typgruppe")
                                        ws.Cells(aa, 5).Value = row2.Item("typ_id")

                                        ws.Cells(aa, 108).Value = row2.Item("EBBTypGruppe")
                                        ws.Cells(aa, 109).Value = row2.Item("typ_id")
                                        'Daten übergeben für Analyse Berichtsinhalt 20220811
                                        If Berichtstyp = "G" Then
                                            arr(aa, 1) = daten(row3.Item("kbez"))
                                            arr(aa, 2) = row3.Item("kbez")
                                            arr(aa, 4) = row2.Item("typgruppe")
                                            arr(aa, 5) = row2.Item("typ_id")
                                        End If

                                        ' m_EbbIDTyp is cleared right before SetEbbIDTyp runs, so
                                        ' afterwards it holds only what that call leaves for the
                                        ' current EBB. It is used in the "G" filter and in
                                        ' getBezugsgroessen.
                                        If aktuelltyp = 0 OrElse aktuelltyp <> row2.Item("typ_id") Then
                                            m_EbbIDTyp = ""
                                            SetEbbIDTyp(row2.Item("typ_id"))
                                        End If

                                        aktuelltyp = row2.Item("typ_id")

                                        Dim Verbrauchsabfrage As String = ""


                                        ' One row per consumption record, joined to the emission
                                        ' factor of the same year. tfaktor takes the
                                        ' supplier-specific factor unless it is null or 0; in that
                                        ' case it falls back to the general factor. Example:
                                        ' supplier factor 0 and general factor 201 give 201.
                                        Verbrauchsabfrage += "select distinct gid,T_EM_ENERGIE_GRUPPE.kbez, gmeh as summe,t_em_verbrauch.jahr as verbrauchsjahr,t_em_emission.jahr as emissionsjahr,T_EM_ENERGIE_GRUPPE_DEF.NAME,T_EM_ENERGIE.EINHEIT, ZAEHL_JA,t_em_verbrauch.gmko as gmko," & vbCrLf
                                        Verbrauchsabfrage += " case when  T_EM_EMISSION_VERSORGER.Faktor IS null or T_EM_EMISSION_VERSORGER.Faktor = 0  then T_EM_EMISSION.faktor Else T_EM_EMISSION_VERSORGER.faktor end as tfaktor " & vbCrLf
                                        ' The einheitenfaktor column exists only with a chosen
                                        ' unit, which matches the only place it is read in the
                                        ' conversion below.
                                        If m_einheitenID <> -1 Then
                                            Verbrauchsabfrage += " ,T_EM_ENERGIE_EINHEITEN.FAKTOR as einheitenfaktor"
                                        End If
                                        Verbrauchsabfrage += " ,t_em_energie.eh as energietraegereinheit,heizwert,t_em_energie.ent_id" & vbCrLf
                                        Verbrauchsabfrage += " from T_EM_ENERGIE_GRUPPE " & vbCrLf
                                        Verbrauchsabfrage += " left join T_EM_ENERGIE_GRUPPE_DEF On T_EM_ENERGIE_GRUPPE_DEF.ID = T_EM_ENERGIE_GRUPPE.GID" & vbCrLf
                                        Verbrauchsabfrage += " left join T_EM_ENERGIE On T_EM_ENERGIE.ENT_ID = T_EM_ENERGIE_GRUPPE.ENT_ID " & vbCrLf
                                        Verbrauchsabfrage += " left join T_EM_ZAEHLER On T_EM_ZAEHLER.ENERGIETRAEGER = T_EM_ENERGIE.ENT_ID " & vbCrLf
                                        Verbrauchsabfrage += " left join T_EM_VERBRAUCH On T_EM_VERBRAUCH.ZAEHLER_ID = T_EM_ZAEHLER.ZAEHLER_ID" & vbCrLf
                                        Verbrauchsabfrage += " left join  T_EM_EMISSION On T_EM_EMISSION.ENT_ID = T_EM_ENERGIE.ENT_ID And T_EM_EMISSION.JAHR = T_EM_VERBRAUCH.JAHR " & vbCrLf
                                        Verbrauchsabfrage += " left join T_EM_EMISSION_VERSORGER On T_EM_EMISSION.ENT_ID = T_EM_EMISSION_VERSORGER.ENT_ID And T_EM_EMISSION_VERSORGER.Versorger_ID = T_EM_ZAEHLER.VERSORGER_ID And T_EM_emission.JAHR = T_EM_EMISSION_VERSORGER.jahr " & vbCrLf
                                        Verbrauchsabfrage += " left join t_em_energie_einheiten On T_EM_ENERGIE_EINHEITEN.ENT_ID = T_EM_ENERGIE.ENT_ID " & vbCrLf
                                        ' Only meters with zaehl_me_ja = 'J' count. The year
                                        ' bounds are compared as quoted strings, the same way as
                                        ' in the yearly totals query.
                                        Verbrauchsabfrage += " where GID =" & CStr(m_gruppenID) & "  And t_em_verbrauch.jahr >='" & CStr(m_startjahr) & "' and t_em_verbrauch.jahr <='" & CStr(m_endjahr) & "' and t_em_zaehler.zaehl_me_ja='J'" & vbCrLf
                                        ' Limits the rows to the EBB of the current row2.
                                        Verbrauchsabfrage += " and t_em_verbrauch.ebb_id in(" & row2.Item("typ_id") & ")" & vbCrLf

                                        If m_Berichtstyp = "G" Then
                                            ' For "G" a second IN must also hold, so a row must
                                            ' belong to the current EBB and also appear in the
                                            ' list from SetEbbIDTyp. Trailing commas are trimmed
                                            ' so the list ends on an id.
                                            Verbrauchsabfrage += " and t_em_verbrauch.ebb_id in(" & m_EbbIDTyp.TrimEnd(",") & ") " & vbCrLf
                                        End If

                                        Verbrauchsabfrage += " and T_EM_ENERGIE_GRUPPE.kbez='" & row3.Item("kbez").ToString().Replace("'", "''") & "'"
                                        ' Separates the J and N meters into their own sheet rows.
                                        Verbrauchsabfrage += " and T_EM_ZAEHLER.ZAEHL_JA='" & a_split(n) & "'"

                                        If m_einheitenID <> -1 Then

                                            ' Filtering on eid keeps only carriers that have a
                                            ' conversion entry for the chosen unit; carriers
                                            ' without one drop out of the report.
                                            Verbrauchsabfrage += " and eid=" & CStr(m_einheitenID)

                                        End If

                                        ' Both EBB report types restrict consumption to the EBB
                                        ' ids given by the caller.
                                        If m_Berichtstyp = "EBB-Typen" Then
                                            'neu ebb-typen
                                            Verbrauchsabfrage += "and t_em_verbrauch.ebb_id in (" & m_ebbids.TrimEnd(",") & ")"
                                        ElseIf m_Berichtstyp = "EBB" Then
                                            Verbrauchsabfrage += "and t_em_verbrauch.ebb_id in (" & m_ebbids.TrimEnd(",") & ")"
                                        End If

                                        ' Ordering by year keeps each year's rows contiguous,
                                        ' which the loop below depends on to detect where a year
                                        ' ends and flush its totals.
                                        Verbrauchsabfrage += "  order by t_em_verbrauch.jahr,zaehl_ja" & vbCrLf

                                        Dim q As DataTable

                                        ' Summen pro Zeitraum
                                        If mydic.ContainsKey(row2.Item("typ_id") & "-" & m_gruppenID & "-" & a_split(n) & "-" & row3.Item("kbez").ToString() & "-" & m_einheitenID) Then

                                            ' A cache hit skips RunQuery; the query text built
                                            ' above is then not used.
                                            q = mydic.Item(row2.Item("typ_id") & "-" & m_gruppenID & "-" & a_split(n) & "-" & row3.Item("kbez").ToString() & "-" & m_einheitenID)

                                        Else
                                            q = m_ds.RunQuery(Verbrauchsabfrage) ' Datensätze pro Typ, pro Energieträger und Jahr
                                            mydic.Add(row2.Item("typ_id") & "-" & m_gruppenID & "-" & a_split(n) & "-" & row3.Item("kbez").ToString() & "-" & m_einheitenID, q)
                                        End If


                                        If q.Rows.Count > 0 Then

                                            ' summe is the converted consumption of the current
                                            ' year and mirrors the running summe4. summe2 sums the
                                            ' gmko cost, and summe3 sums consumption × tfaktor /
                                            ' 1,000,000.
                                            Dim summe As Double = 0
                                            Dim summe2 As Double = 0
                                            Dim summe3 As Double = 0
                                            Dim oldzeitraum As String = ""
                                            Dim oldemissionsjahr As String = ""
                                            Dim oldkbez As String = ""
                                            Dim summe4 As Double = 0
                                            Dim field_verbrauchsjahr, field_emissionsjahr, field_summe, field_kbez As Object

                                            For Each row4 As DataRow In q.Rows
                                                Dim i1, i2 As Double

                                                field_verbrauchsjahr = row4.Item("verbrauchsjahr")

                                                field_emissionsjahr = row4.Item("emissionsjahr")
                                                field_summe = row4.Item("summe")
                                                field_kbez = row4.Item("kbez")

                                                ' The emission join gives each consumption row the
                                                ' factor of its own year, or none. A row without a
                                                ' factor still counts its consumption and cost.
                                                If IsDBNull(field_emissionsjahr) OrElse field_verbrauchsjahr = field_emissionsjahr Then
                                                    'diese Abfrage ist neu und muss auch so gelten. 
                                                    ' Einheit aus t_em_energie_einheiten oder besser den me_vergleich aus t_em_tarif
                                                    If Not kbezgespeichert.ContainsKey(row3.Item("kbez")) Then

                                                        ' The unit of each kbez is resolved once for the
                                                        ' whole report and cached in kbezgespeichert. The
                                                        ' first EBB that has data for a kbez therefore
                                                        ' decides the unit shown in column 3 for every later
                                                        ' EBB.
                                                        Dim Abfrageeinheit As String = ""

                                                        ' With no unit chosen, the unit is the tarif
                                                        ' me_vergleich of meters whose energy carrier
                                                        ' belongs to this group and kbez. Otherwise it comes
                                                        ' from t_em_energie_einheiten. Either way it stays
                                                        ' empty when no row exists.
                                                        If m_einheitenID = -1 Then
                                                            'neu 20210513
                                                            Dim abfrageTarif As String = "select me_vergleich from t_em_tarif where tarif_id in (select tarif_id from t_em_zaehler where energietraeger in (select ent_id from t_em_energie_gruppe where gid=" & row4.Item("gid") & " and kbez='" & row3.Item("kbez").ToString().Replace("'", "''") & "')) and me_vergleich is not null group by me_vergleich"
                                                            ' GROUP BY leaves one row per distinct me_vergleich,
                                                            ' and GetFirstRow takes the first, so carriers with
                                                            ' different comparison units show only one of them.
                                                            Dim ergebnistarif As DataRow = m_ds.GetFirstRow(abfrageTarif)

                                                            If Not ergebnistarif Is Nothing Then
                                                                Abfrageeinheit = ergebnistarif.Item("me_vergleich").ToString()
                                                            End If

                                                        Else

                                                            ' Looks up the unit label for the chosen unit id and
                                                            ' this row's energy carrier.
                                                            Dim abfrageEinheitSql As String = "select einheit from t_em_energie_einheiten where eid=" & CStr(m_einheitenID) & " and ent_id = " & row4.Item("ent_id")
                                                            Dim ergebnistarif As DataRow = m_ds.GetFirstRow(abfrageEinheitSql)
                                                            If Not ergebnistarif Is Nothing Then

                                                                Abfrageeinheit = ergebnistarif.Item("einheit").ToString()

                                                            End If


                                                        End If

                                                        ' The result is stored even when empty, so a kbez
                                                        ' without a unit is not looked up again.
                                                        kbezgespeichert.Add(row3.Item("kbez"), Abfrageeinheit)
                                                        a += 1

                                                    End If

                                                    ' The query filters on kbez, so row4's kbez equals
                                                    ' row3's and the cached entry exists.
                                                    ws.Cells(aa, 3).Value = kbezgespeichert.Item(row4.Item("kbez"))

                                                    If Berichtstyp = "G" Then
                                                        '20220811 
                                                        arr(aa, 3) = kbezgespeichert.Item(row4.Item("kbez"))

                                                    End If

                                                    ' Column 6 shows the meter flag as "JA" or "NEIN".
                                                    If a_split(n) = "J" Then
                                                        ws.Cells(aa, 6).Value = "JA"
                                                        If Berichtstyp = "G" Then
                                                            arr(aa, 6) = "JA"

                                                        End If
                                                    ElseIf a_split(n) = "N" Then
                                                        ws.Cells(aa, 6).Value = "NEIN"
                                                        If Berichtstyp = "G" Then
                                                            arr(aa, 6) = "NEIN"

                                                        End If
                                                    End If

                                                    ' AndAlso binds tighter than OrElse: the totals are
                                                    ' flushed when a year was already seen and this
                                                    ' row's year differs, or when a kbez was seen and
                                                    ' this row's kbez differs. Example: rows 2019, 2019,
                                                    ' 2020 — the third row writes the 2019 totals and
                                                    ' only then starts adding 2020.
                                                    If oldzeitraum <> String.Empty AndAlso oldzeitraum <> field_verbrauchsjahr OrElse oldkbez <> String.Empty AndAlso oldkbez <> field_kbez Then
                                                        ' schreiben einer Zeile Dimension der Summen eines Zeitraums
                                                        faktor = GetColumnNumberEnergietraeger(oldzeitraum)
                                                        ' Daten pro Zeitraum im Arbeitsblatt ausgeben
                                                        ws.Cells(aa, faktor).Value = summe ' Daten pro Zeitraum im Arbeitsblatt ausgeben
                                                        ' Cost goes one column right of the year's
                                                        ' consumption column, and emissions go two columns
                                                        ' right. Emissions are written only when the last
                                                        ' emission year seen equals the year being flushed.
                                                        ws.Cells(aa, faktor + 1).Value = summe2
                                                        If oldemissionsjahr <> String.Empty Then
                                                            If oldzeitraum = oldemissionsjahr Then
                                                                ws.Cells(aa, faktor + 2).Value = summe3 'gmsko
                                                            End If
                                                        End If

                                                        'm2
                                                        Dim m2behaneltefläche As Double
                                                        ' Selector 1 feeds M2Beh, selector 10 feeds Solar
                                                        ' and selector 11 feeds kwp of the dtebb row. The
                                                        ' row is added only when ebbdict has no entry yet
                                                        ' for this EBB and year.
                                                        m2behaneltefläche = FReport.AbfrageBezugsgroesse(m_ds, row2.Item("typ_id"), oldzeitraum, 1)
                                                        ' Bezugsgrössen erfassen
                                                        If Not ebbdict.ContainsKey(row2.Item("typ_id") & "-" & oldzeitraum) Then

                                                            'solarstrom
                                                            Dim solarstrom As Double
                                                            solarstrom = FReport.AbfrageBezugsgroesse(m_ds, row2.Item("typ_id"), oldzeitraum, 10)

                                                            'kwp
                                                            Dim kwp As Double
                                                            kwp = FReport.AbfrageBezugsgroesse(m_ds, row2.Item("typ_id"), oldzeitraum, 11)
                                                            ' first line
                                                            o = dtebb.NewRow
                                                            o.Item("ebb_id") = row2.Item("typ_id")
                                                            o.Item("EBB_Bezeichnung") = row2.Item("typgruppe")
                                                            o.Item("EBB_Typ") = row2.Item("ebbtypgruppe")
                                                            o.Item("EBB_Zeitraum") = oldzeitraum
                                                            o.Item("M2Beh") = m2behaneltefläche
                                                            o.Item("Solar") = solarstrom
                                                            o.Item("kwp") = kwp
                                                            dtebb.Rows.Add(o)

                                                            ebbdict.Add(row2.Item("typ_id") & "-" & oldzeitraum, o)

                                                        End If

                                                        ' Summe auf Null setzen
                                                        summe4 = 0 ' reset
                                                        ' All three totals and the running summe4 restart at
                                                        ' zero, so the next year accumulates only its own
                                                        ' rows.
                                                        summe = 0
                                                        summe2 = 0
                                                        summe3 = 0

                                                    End If

                                                    i1 = 0
                                                    i2 = 0
                                                    ' The column of the current row's consumption year,
                                                    ' used for the "G" reference quantities in arr.
                                                    faktor = GetColumnNumberEnergietraeger(CStr(row4.Item("verbrauchsjahr")))

                                                    If Berichtstyp = "G" Then
                                                        If a_split(n) = "J" Then
                                                            ' Runs for "J" rows of "G" only, and skips the call
                                                            ' while the row and column match the previous one.
                                                            ' The values of i1 and i2 after getBezugsgroessen go
                                                            ' into arr at the year column and the column after
                                                            ' it.
                                                            If aa <> az OrElse ba <> faktor Then
                                                                ' Bezugsgröße ausgeben
                                                                getBezugsgroessen(m_EbbIDTyp, i1, i2, CStr(row4.Item("verbrauchsjahr")), 0, row3.Item("kbez"), m_gruppenID)
                                                                arr(aa, faktor) = i1
                                                                arr(aa, faktor + 1) = i2
                                                                az = aa
                                                                ba = faktor
                                                            End If
                                                        End If
                                                    End If


                                                    If m_einheitenID = -1 Then
                                                        ' Without a unit, gmeh is summed as is. Otherwise
                                                        ' each value is divided by heizwert and multiplied
                                                        ' by the unit factor. Example: 1000 / 10 × 3.6 =
                                                        ' 360.
                                                        summe4 = summe4 + row4.Item("summe")
                                                    Else
                                                        summe4 = summe4 + ((row4.Item("summe") / row4.Item("heizwert")) * row4.Item("einheitenfaktor"))
                                                    End If

                                                    ' summe copies the running total so that a flush, or
                                                    ' the final write after the loop, outputs the whole
                                                    ' year.
                                                    summe = summe4
                                                    oldzeitraum = row4.Item("verbrauchsjahr")
                                                    summe2 = summe2 + row4.Item("gmko")

                                                    ' Rows without any factor add nothing to emissions,
                                                    ' but their consumption and cost still count.
                                                    If Not IsDBNull(row4.Item("tfaktor")) Then

                                                        'Bei CO2eq wegen Vergleichbarkeit alle Treibhausgase heranziehen für Statistik Austria
                                                        summe3 = summe3 + ((row4.Item("summe") * row4.Item("tfaktor")) / 1000000)
                                                    End If

                                                    ' Keeps the last non-null emission year; it is not
                                                    ' cleared at a flush.
                                                    If Not IsDBNull(row4.Item("emissionsjahr")) Then
                                                        ' Merker setzen, wenn zu einem Energieträger ein Emissionsjahr vorliegt
                                                        oldemissionsjahr = CStr(row4.Item("emissionsjahr"))
                                                    End If
                                                    oldkbez = row4.Item("kbez")
                                                End If

                                            Next

                                            ' After the loop the last year is still pending,
                                            ' because flushes only happen when the next year
                                            ' starts, so it is written here.
                                            faktor = GetColumnNumberEnergietraeger(oldzeitraum)
                                            ws.Cells(aa, faktor).Value = summe ' Daten pro Zeitraum im Arbeitsblatt ausgeben
                                            ws.Cells(aa, faktor + 1).Value = summe2

                                            'neu bezugsgroessen

                                            Dim x1 As Double = 0
                                            Dim x2 As Double = 0

                                            If Berichtstyp = "G" Then
                                                If a_split(n) = "J" Then
                                                    ' Unlike inside the loop, the final year's reference
                                                    ' quantities for "J" rows are fetched without the
                                                    ' az/ba check.
                                                    faktor = GetColumnNumberEnergietraeger(oldzeitraum)
                                                    getBezugsgroessen(m_EbbIDTyp, x1, x2, oldzeitraum, 0, row3.Item("kbez"), m_gruppenID)
                                                    arr(aa, faktor) = x1
                                                    arr(aa, faktor + 1) = x2
                                                End If
                                            End If

                                            ' The last year's emissions appear only when the most
                                            ' recent emission year matches that year.
                                            If oldzeitraum = oldemissionsjahr Then
                                                ws.Cells(aa, faktor + 2).Value = summe3 ' Daten pro Zeitraum im Arbeitsblatt ausgeben
                                            End If

                                            'nochmals ebb-datensätze f. Zeitraum

                                            'm2
                                            Dim m22behaneltefläche As Double
                                            ' Repeats the reference-quantity step for the final
                                            ' year, which the loop never flushes.
                                            m22behaneltefläche = FReport.AbfrageBezugsgroesse(m_ds, row2.Item("typ_id"), oldzeitraum, 1)
                                            ' Bezugsgrössen erfassen
                                            If Not ebbdict.ContainsKey(row2.Item("typ_id") & "-" & oldzeitraum) Then

                                                'solarstrom
                                                Dim solarstrom As Double
                                                solarstrom = FReport.AbfrageBezugsgroesse(m_ds, row2.Item("typ_id"), oldzeitraum, 10)

                                                'kwp
                                                Dim kwp As Double
                                                kwp = FReport.AbfrageBezugsgroesse(m_ds, row2.Item("typ_id"), oldzeitraum, 11)
                                                ' first line
                                                o = dtebb.NewRow
                                                o.Item("ebb_id") = row2.Item("typ_id")
                                                o.Item("EBB_Bezeichnung") = row2.Item("typgruppe")
                                                o.Item("EBB_Typ") = row2.Item("ebbtypgruppe")
                                                o.Item("EBB_Zeitraum") = oldzeitraum
                                                o.Item("M2Beh") = m22behaneltefläche
                                                o.Item("Solar") = solarstrom
                                                o.Item("kwp") = kwp
                                                dtebb.Rows.Add(o)
                                                ebbdict.Add(row2.Item("typ_id") & "-" & oldzeitraum, o)
                                            End If

                                        Else
                                            ' No consumption rows for this combination: the sheet
                                            ' row keeps only its fixed columns, and arr records
                                            ' "NEIN".
                                            If Berichtstyp = "G" Then

                                                arr(aa, 6) = "NEIN"

                                            End If

                                        End If

                                        ' aa advances for every combination, with or without data,
                                        ' so each combination keeps its computed row.
                                        aa = aa + 1

                                    Next

                                Next

                            Next

                            If m_einheitenID <> -1 Then
                                ' B1 carries the chosen unit name and C1 the emission name.
                                ws.Cells(1, 2).Value = m_Einheitenname

                                If m_Berichtstyp = "G" Then

                                    arr(1, 2) = m_Einheitenname

                                End If

                            End If

                            ws.Cells(1, 3).Value = m_Emissionsname

                            If Berichtstyp = "G" Then

                                arr(1, 3) = m_Emissionsname

                            End If


                        End If
                        ' Store the name
                        Dim Kopfabfrage As String = "select name from t_em_energie_gruppe_def where id=" & CStr(m_gruppenID)
                        ' Rewrites A1 with the group name. With no matching group, for example id
                        ' -1, A1 is set empty.
                        Dim KopfErgebnis As DataRow = m_ds.GetFirstRow(Kopfabfrage)
                        If Not KopfErgebnis Is Nothing Then

                            ws.Cells(1, 1).Value = KopfErgebnis.Item("name")
                        Else
                            ws.Cells(1, 1).Value = ""
                        End If



                        'ebb
                        Dim z1 As Integer = 7
                        ' The pool list starts at A7. "G" lists the EBB names from the group
                        ' query, "EBB" queries the names of the given EBB ids in alphabetical
                        ' order, and "EBB-Typen" lists the type names of the original TypIDs list
                        ' rather than the group-substituted list.
                        Dim ws1 As OfficeOpenXml.ExcelWorksheet = pk.Workbook.Worksheets("Poolübersicht")

                        If m_Berichtstyp = "G" Then

                            For Each zeile As DataRow In EBBs.Rows

                                ws1.Cells("A" & z1).Value = zeile.Item("typgruppe")
                                z1 += 1

                            Next

                        ElseIf m_Berichtstyp = "EBB" Then

                            Dim pl As String = "select bezeichnung from t_em_ebb where ebb_id in (" & m_ebbids & ") order by bezeichnung"
                            Dim Potentiallistedt As DataTable = m_ds.RunQuery(pl)

                            For Each zeile As DataRow In Potentiallistedt.Rows

                                ws1.Cells("A" & z1).Value = zeile.Item("bezeichnung")
                                z1 += 1

                            Next

                        ElseIf m_Berichtstyp = "EBB-Typen" Then

                            Dim pl As String = "select typbezeichnung from t_em_ebbtyp where typ_id in (" & m_TypIDs & ")"
                            Dim Potentiallistedt As DataTable = m_ds.RunQuery(pl)

                            For Each zeile As DataRow In Potentiallistedt.Rows

                                ws1.Cells("A" & z1).Value = zeile.Item("typbezeichnung")
                                z1 += 1

                            Next

                        End If


                        ' One sheet row per dtebb row from row 2 downwards, in the order the
                        ' EBB-year pairs were first flushed.
                        Dim az1 As Integer = 2

                        Dim ws2 = pk.Workbook.Worksheets("Grunddaten_Bezugsgroessen")

                        For Each zeile As DataRow In dtebb.Rows
                            ws2.Cells(az1, 1).Value = zeile.Item("ebb_id")
                            ws2.Cells(az1, 2).Value = zeile.Item("ebb_bezeichnung")
                            ws2.Cells(az1, 3).Value = zeile.Item("EBB_Typ")
                            ws2.Cells(az1, 4).Value = zeile.Item("EBB_zeitraum")
                            ws2.Cells(az1, 5).Value = zeile.Item("m2beh")
                            ws2.Cells(az1, 6).Value = zeile.Item("solar")
                            ws2.Cells(az1, 7).Value = zeile.Item("kwp")
                            az1 += 1

                        Next

                        FReport.WriteToProgressbar(p, "", "Bericht fertigestellt")
                        Using fbd As New Windows.Forms.FolderBrowserDialog
                            Dim strP As String
                            Dim strFN As String
                            Dim rk As Windows.Forms.DialogResult


                            ' If the dialog is cancelled, nothing is saved and the workbook is
                            ' discarded when the Using block ends.
                            rk = fbd.ShowDialog()
                            If rk = Windows.Forms.DialogResult.OK Then
                                strP = fbd.SelectedPath
                                FReport.WriteToProgressbar(p, "", "Speicherpfad Excel:" & strP)
                                FReport.WriteToProgressbar(p, "", "Excelname: EnergieStatAustria.xlsx")
                                ' The file name is fixed, so every save into the same folder
                                ' targets the same file.
                                strFN = strP & "\" & "EnergieStatAustria.xlsx"


                                Dim destFileName As New FileInfo(strFN)


                                pk.SaveAs(destFileName)


                            End If
                        End Using
                    End Using
                Else
                    ' Shown when no template file exists at the resolved path.
                    MsgBox("xls Vorlage nicht vorhanden. ", MsgBoxStyle.Critical)
                End If

            End If

        Catch ex As Exception
            ' Every exception in the method, including failed queries and missing sheets or keys,
            ' ends here as a message box with its text.
            MsgBox("Fehler beim Export:" & ex.Message)

        End Try
    End Sub


#End Region

End Class
