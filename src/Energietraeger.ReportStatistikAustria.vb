' Builds an Excel report from a template for a pool of buildings. Parameters are copied into
' member fields and the type ID list is regrouped to group type IDs. For a selected energy group,
' consumption records are queried per building, energy carrier and metering flag J/N, summed per
' year, and written into in-memory copies of the Grunddaten sheet and, for report type "G", the
' Grunddaten_BRI sheet. Each copy is written back to the sheet in one assignment. Reference values
' per building and year go to the Grunddaten_Bezugsgroessen sheet, and the Poolübersicht sheet
' lists the selected buildings or types. PruefeIdListe checks the comma-separated ID lists first,
' and every exception ends in one message box.
Imports System.IO
Imports TORTERIO.XMLStructure
Imports TORTERIO.PlugInLib
Imports GarlaRen.OfficeFunctions
Imports System.Runtime.InteropServices
Imports System.Globalization

Partial Public Class Energietraeger

#Region "Energieträgergebäudepool Statistik Austria"


    ''' <summary>
    ''' Runs the whole report in one pass. Berichtstyp "G" also fills Grunddaten_BRI and filters
    ''' consumption by m_EbbIDTyp; "EBB" and "EBB-Typen" restrict consumption to the EBB IDs in
    ''' EbbID. gruppenid -1 skips the data part, and einheitenid -1 reports raw consumption without
    ''' unit conversion. Any exception, including an invalid ID list, ends in the message box of the
    ''' Catch block.
    ''' </summary>
    Public Sub cmdReportGebaeudepoolStatistikAustria(ByVal Berichtstyp As String, ByVal ds As TORTERIODataSource, ByVal startjahr As Integer, ByVal endjahr As Integer, ByVal gruppenid As Integer, ByVal einheitenid As Integer, ByVal basisjahr As Integer, ByVal EbbID As String, ByVal EmissionsID As Integer, ByVal TypIDs As String)
        ' Keeps the building rows of the data part for the Poolübersicht sheet. It stays Nothing
        ' when no group is selected, so the "G" overview list is then empty.
        Dim dtUebersicht As DataTable = Nothing
        ' lastkbez and lastspaltee hold the buffer row and year column of the last in-loop
        ' Grunddaten_BRI write. This makes getBezugsgroessen run once per row and year rather than
        ' once per consumption record.
        Dim lastkbez As Integer = 0
        Dim lastspaltee As Integer = 0

        Try
            m_ds = ds
            m_startjahr = startjahr
            m_endjahr = endjahr
            m_hgtbasisjahr = basisjahr
            ' The progress form is created here but is shown only when an energy group is
            ' selected.
            Dim newpro As New FProgress
            m_gruppenID = gruppenid
            m_einheitenID = einheitenid
            m_emissionsID = EmissionsID
            ' Both ID lists are checked before they are concatenated into IN (...) clauses; a
            ' non-numeric entry throws and is reported by the Catch block. The checked strings are
            ' stored unchanged, trailing commas included, which is why later uses call
            ' TrimEnd(",").
            m_ebbids = PruefeIdListe(EbbID)
            m_TypIDs = PruefeIdListe(TypIDs)
            ' Each type ID is replaced in m_TypIDsList by the ID of its group type, meaning the
            ' row whose typbezeichnung and typgruppe both equal the group name. When that group ID
            ' is already in the list, the member ID stays in the list as well.
            If TypIDs <> String.Empty Then
                Dim findtypids As String() = TypIDs.ToString().Split(",")
                For i = 0 To findtypids.Length - 1
                    ' Blank entries, such as those left by a trailing comma, are skipped.
                    If findtypids(i).Trim() = String.Empty Then Continue For
                    m_TypIDsList.Add(findtypids(i))
                    Dim dt_checktyp As DataTable
                    Dim query = "select * from t_em_ebbtyp where  typ_id=" & findtypids(i)
                    dt_checktyp = m_ds.RunQuery(query)
                    ' A type ID with no row in t_em_ebbtyp makes Rows(0) throw, which ends the
                    ' report in the Catch block. A type whose name equals its group name is itself
                    ' a group and is kept as given.
                    If dt_checktyp.Rows(0)("typbezeichnung") <> dt_checktyp.Rows(0)("typgruppe") Then
                        Dim queryGruppenID As String = "select typ_id from t_em_ebbtyp where typbezeichnung='" & dt_checktyp.Rows(0)("typgruppe").ToString.Replace("'", "''") & "' and typgruppe='" & dt_checktyp.Rows(0)("typgruppe").ToString.Replace("'", "''") & "'"
                        Dim dt_gruppenid As DataTable = m_ds.RunQuery(queryGruppenID)
                        If Not m_TypIDsList.Contains(dt_gruppenid.Rows(0)("typ_id")) Then
                            m_TypIDsList.Remove(findtypids(i))
                            m_TypIDsList.Add(dt_gruppenid.Rows(0)("typ_id"))
                        End If
                    End If
                Next

            End If
            m_Berichtstyp = Berichtstyp

            ' Unit -1 means no conversion. The unit name, the einheitenfaktor column and the eid
            ' filter are then all omitted.
            If m_einheitenID <> -1 Then
                Dim queryEhn = "select name as einheitenname from t_em_energie_einheiten_def where id=" & m_einheitenID
                Dim dr_einheit As DataRow = m_ds.GetFirstRow(queryEhn)
                m_Einheitenname = dr_einheit("einheitenname").ToString
            End If
            ' The emission name is always looked up. With a group selected, it becomes the header
            ' in row 1, column 3 of the data sheets.
            Dim queryEmi = "select name as emissionsname from t_em_emission_def where id=" & m_emissionsID
            Dim dr_emission As DataRow = m_ds.GetFirstRow(queryEmi)
            m_Emissionsname = dr_emission("emissionsname").ToString

            'Prüfung ob gültiger Jahrgang eingeben wurde
            If IsNumeric(m_startjahr) AndAlso m_startjahr > 1970 AndAlso m_startjahr < 2100 AndAlso _
                                m_startjahr.ToString.Length = 4 AndAlso IsNumeric(m_endjahr) AndAlso m_endjahr.ToString.Length = 4 Then

                ' This block is reached only for a start year from 1971 to 2099 and a four-digit
                ' end year; otherwise the method ends without Excel and without a message. All
                ' three known report types use the same template. Any other Berichtstyp leaves the
                ' path empty, File.Exists fails, and the missing-template message is shown.
                Dim strVorlage As String = ""
                If Berichtstyp = "G" Then
                    strVorlage = IO.Path.Combine(PlugInManager.AppDataPath, "Templates\EnergieReportVorlageEnergieträgerGebaeudepool_StatAustria.XLTX")
                ElseIf Berichtstyp = "EBB-Typen" OrElse Berichtstyp = "EBB" Then
                    strVorlage = IO.Path.Combine(PlugInManager.AppDataPath, "Templates\EnergieReportVorlageEnergieträgerGebaeudepool_StatAustria.XLTX")
                End If

                If System.IO.File.Exists(strVorlage) Then
                    'Excel Export
                    Dim objExcelAPP = CreateObject("Excel.Application")          'Anlegen einer Instanz auf das Excel Programm
                    ' Excel is started through late binding, so every Excel call below is resolved
                    ' at run time. The instance is made visible at once, so the user sees the
                    ' sheets being filled.
                    objExcelAPP.Visible = True                                   'Excel starten
                    Dim objExcelWorkbook = objExcelAPP.Workbooks                 'Neue Arbeitsmappe anlegen


                    With objExcelWorkbook
                        'Vorlagendatei öffnen
                        .Open(strVorlage) 'Kopfdaten einlesen
                    End With


                    ' The opened template is the only workbook of the new instance, so it is
                    ' Workbooks(1). Worksheet 1 serves only as the first target of the marker
                    ' range.
                    Dim objExcelArbeitsmappe = objExcelAPP.Workbooks(1)
                    Dim appSheetStatistikAustria = objExcelAPP.Worksheets(1)              'arbeitsblatt1 
                    Dim appRangeMrkStatistikAustria = appSheetStatistikAustria.Range("A1")     'markierzellen

                    ' erstespalte is used only as the row index when a cell is selected after
                    ' formatting. maxtoalSpalte gives the starting value 7 for the per-year column
                    ' counter.
                    Dim erstespalte As Integer = 3
                    Dim maxtoalSpalte As Integer = 7
                    Dim maxEmissionSpalte As Integer = maxtoalSpalte
                    Dim kbezList As New List(Of String)
                    Dim LbezList As New List(Of String)

                    ' Keyed by consumption year. Only its Count is read later, to choose the cell
                    ' that is selected after formatting.
                    Dim dictLiegenschaftstext As New Dictionary(Of Integer, String)

                    ' Two-dimensional, 1-based buffers holding whole sheet blocks. The first index
                    ' is the row and the second the column, so all cell writes happen in memory.
                    Dim arrSheetValuesGrunddaten As Array
                    Dim arrSheetValuesGrunddatenBri As Array

                    '########################################################################################################
                    '*******Grunddaten
                    '########################################################################################################
                    Dim dictEbb As New Dictionary(Of String, DataRow)
                    ' Collects one row per building and year with its reference values for the
                    ' Grunddaten_Bezugsgroessen sheet. dictEbb indexes the same rows by
                    ' "typ_id-year" so that no pair is added twice.
                    Dim dt_ebb As New DataTable
                    dt_ebb.Columns.Add("EBB_ID")
                    dt_ebb.Columns.Add("EBB_Bezeichnung")
                    dt_ebb.Columns.Add("EBB_Typ")
                    dt_ebb.Columns.Add("EBB_Zeitraum")
                    dt_ebb.Columns.Add("M2Beh")
                    dt_ebb.Columns.Add("Solar")
                    dt_ebb.Columns.Add("kwp")
                    Dim dr_newebb As DataRow = dt_ebb.NewRow
                    Dim dict_hgt As New Dictionary(Of Integer, Double)
                    Dim dt_stromMa As New DataTable
                    appSheetStatistikAustria = objExcelAPP.Worksheets("Grunddaten")
                    appSheetStatistikAustria.Select()
                    ' The whole data part needs an energy group. With gruppenID -1, only the
                    ' formatting, the overview list and an empty Bezugsgroessen sheet are
                    ' produced.
                    If m_gruppenID <> -1 Then
                        'kbez Language Liegenschaften
                        Dim kbezLang As New Dictionary(Of String, String)
                        Dim querykbez As String = "select * from t_em_energie_gruppe_def where id=" & m_gruppenID
                        Dim dr_kbezLang As DataRow = m_ds.GetFirstRow(querykbez)
                        ' kbez and Lbez hold parallel comma lists, so the n-th short name maps to
                        ' the n-th long text used in column 1. For example, kbez "A,B" with Lbez
                        ' "Alpha,Beta" maps B to Beta. A shorter Lbez list or a repeated kbez
                        ' throws.
                        Dim kbezListtemp As String() = dr_kbezLang("kbez").ToString.Split(",")
                        Dim LbgtListtemp As String() = dr_kbezLang("Lbez").ToString.Split(",")
                        For i = 0 To kbezListtemp.Length - 1
                            kbezLang.Add(kbezListtemp(i), LbgtListtemp(i))
                        Next


                        'Wärme
                        Dim dictStromLiegenschaft As New Dictionary(Of String, Double)
                        ' Totals consumption per year over all meters with a named energy carrier,
                        ' divided by 1000. Each year found reserves three columns in
                        ' dictLiegenschaftstext, starting at 7. For example, years 2019 and 2020
                        ' are stored with 7 and 10.
                        Dim querystromMa As String = "select sum(gmeh)/1000 as summe,jahr from  t_em_verbrauch a left join t_em_zaehler c on a.zaehler_id = c.zaehler_id left join t_em_energie on c.energietraeger = t_em_energie.ent_id "
                        querystromMa &= " where name is not null  and jahr >='" & m_startjahr & "' and jahr <='" & m_endjahr & "'"
                        querystromMa &= "  group by jahr order by jahr"
                        dt_stromMa = m_ds.RunQuery(querystromMa)
                        For Each rowStromMa As DataRow In dt_stromMa.Rows
                            dictStromLiegenschaft.Add(rowStromMa("jahr"), rowStromMa("summe"))
                            dictLiegenschaftstext.Add(rowStromMa("jahr").ToString, maxEmissionSpalte)
                            maxEmissionSpalte = maxEmissionSpalte + 3
                        Next

                        ' Each row is one building of m_ebbids: typgruppe carries its bezeichnung,
                        ' typ_id its ebb_id, and EBBTypGruppe the group of its type. Buildings
                        ' with an empty name are left out, and rows are ordered by type name.
                        Dim querytyp As String = "select  bezeichnung as typgruppe,ebb_id as typ_id,t_em_ebbtyp.typgruppe as EBBTypGruppe from t_em_ebb left join t_em_ebbtyp on  t_em_ebbtyp.typ_id=t_em_ebb.typ_id"
                        querytyp &= vbNewLine & "where t_em_ebb.BEZEICHNUNG <> ''"
                        querytyp &= "and t_em_ebb.ebb_id in (" & m_ebbids.TrimEnd(",") & ")"
                        querytyp &= vbNewLine & "order by typbezeichnung"
                        Dim dt_typ As DataTable = m_ds.RunQuery(querytyp)
                        dtUebersicht = dt_typ


                        '********************
                        Dim queryAllEgtEnt As String = "Select distinct GID, NAME, T_EM_ENERGIE_GRUPPE.kbez from t_em_energie_gruppe "
                        ' Lists the energy carrier entries (kbez) of the selected group in kbez
                        ' order. Each entry becomes two rows per building, one for each metering
                        ' flag.
                        queryAllEgtEnt &= " left join T_EM_ENERGIE_GRUPPE_DEF on T_EM_ENERGIE_GRUPPE_DEF.ID = T_EM_ENERGIE_GRUPPE.GID "
                        queryAllEgtEnt &= " where GID =" & m_gruppenID & " order by T_EM_ENERGIE_GRUPPE.kbez"
                        Dim dt_AllEgtEnt As DataTable = m_ds.RunQuery(queryAllEgtEnt)


                        ' initial Excel sheet headers
                        Dim ListEnergietraegerIntEnergie As New Dictionary(Of Integer, String)
                        ' The UsedRange read is replaced at once by a fixed block: 70 rows per
                        ' building plus 10, in columns A to CL (90). The write-back uses the same
                        ' address, so the array shape must not change. Rows start at 3 with two
                        ' per carrier, so up to 35 carriers per building always fit.
                        arrSheetValuesGrunddaten = appSheetStatistikAustria.UsedRange.Value
                        arrSheetValuesGrunddaten = appSheetStatistikAustria.Range("A1: CL" & dt_typ.Rows.Count * 70 + 10 & "").Value
                        If m_Berichtstyp = "G" Then
                            appSheetStatistikAustria = objExcelAPP.Worksheets("Grunddaten_BRI")
                            appSheetStatistikAustria.Select()
                            arrSheetValuesGrunddatenBri = appSheetStatistikAustria.UsedRange.Value
                            ' The BRI copy is larger: 100 rows per building plus 10, in columns A
                            ' to CZ (104).
                            arrSheetValuesGrunddatenBri = appSheetStatistikAustria.Range("A1:CZ" & dt_typ.Rows.Count * 100 + 10 & "").Value
                        End If

                        appSheetStatistikAustria = objExcelAPP.Worksheets("Grunddaten")
                        appSheetStatistikAustria.Select()

                        Dim werteueberseicht As New Dictionary(Of String, String)
                        Dim zeile As Integer = 2
                        ' spalte is the buffer row and starts at 3, below the header rows.
                        ' startzeile keeps that start so that the first pass can also fill the
                        ' header cells.
                        Dim spalte As Integer = 3
                        Dim startzeile As Integer = spalte
                        ' Holds the column of the current consumption year, taken from
                        ' GetColumnNumberEnergietraeger. Values go into that column and the next
                        ' two.
                        Dim spalteHgt As Integer = 7
                        ' Holds the typ_id of the previous building, so m_EbbIDTyp is rebuilt only
                        ' when the building changes.
                        Dim alterTagtyp = 0

                        ' The two metering flags. For each carrier, the J row comes before the N
                        ' row.
                        Dim zaehlpunktList As String() = "J,N".ToString.Split(",")

                        'New ProgressBar
                        newpro.Show()

                        FReport.WriteToProgressbar(newpro, "", "Beginn des Berichts")
                        newpro.ProgressBar1.Minimum = 0
                        ' One progress step per building row.
                        newpro.ProgressBar1.Maximum = dt_typ.Rows.Count

                        ' schleife über typen
                        For Each row_typ As DataRow In dt_typ.Rows


                            newpro.ProgressBar1.Value = newpro.ProgressBar1.Value + 1
                            'schleife über Energieträger
                            For Each row_egt As DataRow In dt_AllEgtEnt.Rows
                                ' Every combination of building, carrier and flag takes exactly
                                ' one buffer row, with or without consumption. For example, 2
                                ' buildings and 3 carriers fill rows 3 to 14.
                                For e = 0 To zaehlpunktList.Length - 1
                                    If spalte = startzeile Then
                                        ' Header cells are filled only on the first pass: A1 gets
                                        ' the group name, and column 80 of row 1 gets the caption
                                        ' Typgruppen.
                                        arrSheetValuesGrunddaten(1, 1) = row_egt("name")
                                        arrSheetValuesGrunddaten(1, 80) = "Typgruppen"
                                    End If
                                    ' kbezLang throws KeyNotFoundException when a carrier's kbez
                                    ' is missing from the kbez list of the group definition.
                                    arrSheetValuesGrunddaten(spalte, 1) = kbezLang(row_egt("kbez"))
                                    arrSheetValuesGrunddaten(spalte, 2) = row_egt("kbez")
                                    arrSheetValuesGrunddaten(spalte, 4) = row_typ("typgruppe")
                                    arrSheetValuesGrunddaten(spalte, 5) = row_typ("typ_id")        'Typ-ID  
                                    arrSheetValuesGrunddaten(spalte, 88) = row_typ("EBBTypGruppe")
                                    arrSheetValuesGrunddaten(spalte, 89) = row_typ("typ_id")        'Typ-ID  
                                    If m_Berichtstyp = "G" Then
                                        arrSheetValuesGrunddatenBri(spalte, 1) = kbezLang(row_egt("kbez"))
                                        arrSheetValuesGrunddatenBri(spalte, 2) = row_egt("kbez")
                                        arrSheetValuesGrunddatenBri(spalte, 4) = row_typ("typgruppe")
                                        arrSheetValuesGrunddatenBri(spalte, 5) = row_typ("typ_id")        'Typ-ID  
                                    End If
                                    ' m_EbbIDTyp is cleared and rebuilt by SetEbbIDTyp only when
                                    ' typ_id changes. It is then used as the EBB filter of the "G"
                                    ' query and passed to getBezugsgroessen.
                                    If alterTagtyp = 0 OrElse alterTagtyp <> row_typ("typ_id") Then
                                        m_EbbIDTyp = ""
                                        SetEbbIDTyp(row_typ("typ_id"))
                                    End If

                                    alterTagtyp = row_typ("typ_id")
                                    'Bezugsgröße
                                    Dim queryVerbrauch As String = ""
                                    ' Returns one row per consumption record. T_EM_EMISSION is
                                    ' joined on the carrier only, so each record repeats once per
                                    ' emission year; the loop keeps just the copy whose emission
                                    ' year equals the consumption year. tfaktor takes the supplier
                                    ' factor of that year and falls back to the general factor
                                    ' when it is missing or 0.
                                    queryVerbrauch &= "select gid,T_EM_ENERGIE_GRUPPE.kbez, gmeh as summe,t_em_verbrauch.jahr as verbrauchsjahr,t_em_emission.jahr as emissionsjahr,T_EM_ENERGIE_GRUPPE_DEF.NAME,T_EM_ENERGIE.EINHEIT, ZAEHL_JA,t_em_verbrauch.gmko as gmko," & vbNewLine
                                    queryVerbrauch &= " case when  T_EM_EMISSION_VERSORGER.Faktor IS null or T_EM_EMISSION_VERSORGER.Faktor = 0  then T_EM_EMISSION.faktor Else T_EM_EMISSION_VERSORGER.faktor end as tfaktor " & vbNewLine
                                    ' einheitenfaktor exists only when a unit is selected, and the
                                    ' conversion in the loop relies on it.
                                    If m_einheitenID <> -1 Then
                                        queryVerbrauch &= " ,T_EM_ENERGIE_EINHEITEN.FAKTOR as einheitenfaktor"
                                    End If
                                    queryVerbrauch &= " ,t_em_energie.eh as energietraegereinheit,heizwert,t_em_energie.ent_id" & vbNewLine
                                    queryVerbrauch &= " from T_EM_ENERGIE_GRUPPE " & vbNewLine
                                    queryVerbrauch &= " left join T_EM_ENERGIE_GRUPPE_DEF On T_EM_ENERGIE_GRUPPE_DEF.ID = T_EM_ENERGIE_GRUPPE.GID" & vbNewLine
                                    queryVerbrauch &= " left join T_EM_ENERGIE On T_EM_ENERGIE.ENT_ID = T_EM_ENERGIE_GRUPPE.ENT_ID " & vbNewLine
                                    queryVerbrauch &= " left join T_EM_ZAEHLER On T_EM_ZAEHLER.ENERGIETRAEGER = T_EM_ENERGIE.ENT_ID " & vbNewLine
                                    queryVerbrauch &= " left join T_EM_VERBRAUCH On T_EM_VERBRAUCH.ZAEHLER_ID = T_EM_ZAEHLER.ZAEHLER_ID" & vbNewLine
                                    queryVerbrauch &= " left join  T_EM_EMISSION On T_EM_EMISSION.ENT_ID = T_EM_ENERGIE.ENT_ID " & vbNewLine
                                    queryVerbrauch &= " left join T_EM_EMISSION_VERSORGER On T_EM_EMISSION.ENT_ID = T_EM_EMISSION_VERSORGER.ENT_ID And T_EM_EMISSION_VERSORGER.Versorger_ID = T_EM_ZAEHLER.VERSORGER_ID And T_EM_emission.JAHR = T_EM_EMISSION_VERSORGER.jahr " & vbNewLine
                                    queryVerbrauch &= " left join t_em_energie_einheiten On T_EM_ENERGIE_EINHEITEN.ENT_ID = T_EM_ENERGIE.ENT_ID And T_EM_ENERGIE_EINHEITEN.EID = " & m_einheitenID & " " & vbNewLine
                                    ' Only meters with zaehl_me_ja 'J' count. The flag of the
                                    ' current pass then filters on ZAEHL_JA.
                                    queryVerbrauch &= " where GID =" & m_gruppenID & "  And t_em_verbrauch.jahr >='" & m_startjahr & "' and t_em_verbrauch.jahr <='" & m_endjahr & "' and t_em_zaehler.zaehl_me_ja='J'" & vbNewLine
                                    queryVerbrauch &= "and T_EM_ZAEHLER.ZAEHL_JA='" & zaehlpunktList(e) & "'"
                                    queryVerbrauch &= " and t_em_verbrauch.ebb_id in(" & row_typ("typ_id") & ")" & vbNewLine
                                    ' For "G", the building must also be in m_EbbIDTyp. For "EBB"
                                    ' and "EBB-Typen", it must be in the selected m_ebbids.
                                    If m_Berichtstyp = "G" Then
                                        queryVerbrauch &= " and t_em_verbrauch.ebb_id in(" & m_EbbIDTyp.TrimEnd(",") & ") " & vbNewLine
                                    End If
                                    queryVerbrauch &= " and T_EM_ENERGIE_GRUPPE.kbez='" & row_egt("kbez").ToString.Replace("'", "''") & "'"

                                    If m_einheitenID <> -1 Then
                                        queryVerbrauch &= " and eid=" & m_einheitenID
                                    End If
                                    If m_Berichtstyp = "EBB-Typen" Then
                                        queryVerbrauch &= "and t_em_verbrauch.ebb_id in (" & m_ebbids.TrimEnd(",") & ")"
                                    ElseIf m_Berichtstyp = "EBB" Then
                                        queryVerbrauch &= "and t_em_verbrauch.ebb_id in (" & m_ebbids.TrimEnd(",") & ")"
                                    End If
                                    ' Sorting by year is required, because the loop detects a year
                                    ' change by comparing each row with the previous one and
                                    ' flushes the sums there.
                                    queryVerbrauch &= "  order by t_em_verbrauch.jahr,zaehl_ja" & vbNewLine

                                    Dim dt_Verbrauch As DataTable = m_ds.RunQuery(queryVerbrauch)
                                    If dt_Verbrauch.Rows.Count > 0 Then
                                        ' Running sums for the current year: consumption
                                        ' (converted or raw), gmko, and emission by factor. They
                                        ' are written out and reset whenever the year changes.
                                        Dim summeGmeh As Double = 0
                                        Dim summeCo2 As Double = 0
                                        Dim summeEmiCo2 As Double = 0
                                        Dim Verbrauchsjahr As String = ""
                                        Dim emissionsjahr As String = ""
                                        Dim egtart As String = ""
                                        Dim summeEnergietraeger As Double = 0

                                        For Each row_verbrauch As DataRow In dt_Verbrauch.Rows
                                            'gibt es eine Emission im gleichen Jahr wie die Verbrauchsjahr
                                            If Not IsDBNull(row_verbrauch("emissionsjahr")) AndAlso row_verbrauch("verbrauchsjahr") = row_verbrauch("emissionsjahr") Then
                                                ' The comparison-unit text is looked up once per
                                                ' kbez for the whole report and cached in
                                                ' werteueberseicht. Without a unit, the tariff's
                                                ' me_vergleich is used; with a unit, the einheit of
                                                ' that unit and carrier is used. If nothing is
                                                ' found, the text stays empty.
                                                If Not werteueberseicht.ContainsKey(row_egt("kbez")) Then
                                                    Dim strTflaeche As String = ""
                                                    'Gründfläche
                                                    If m_einheitenID = -1 Then
                                                        Dim queryMe As String = "select me_vergleich from t_em_tarif where tarif_id in (select tarif_id from t_em_zaehler where energietraeger in (select ent_id from t_em_energie_gruppe where gid=" & row_verbrauch("gid") & " and kbez='" & row_egt("kbez").ToString.Replace("'", "''") & "')) and me_vergleich is not null group by me_vergleich"
                                                        Dim dr_me As DataRow = m_ds.GetFirstRow(queryMe)
                                                        If Not dr_me Is Nothing Then
                                                            strTflaeche = dr_me("me_vergleich").ToString
                                                        End If
                                                    Else
                                                        Dim querytFlaeche As String = "select einheit from t_em_energie_einheiten where eid=" & m_einheitenID & " and ent_id = " & row_verbrauch("ent_id")
                                                        Dim dr_tflaeche As DataRow = m_ds.GetFirstRow(querytFlaeche)
                                                        If Not dr_tflaeche Is Nothing Then
                                                            strTflaeche = dr_tflaeche("einheit").ToString
                                                        End If
                                                    End If
                                                    werteueberseicht.Add(row_egt("kbez"), strTflaeche)
                                                    zeile = zeile + 1
                                                End If
                                                ' Column 3 gets the cached unit text, and column 6
                                                ' gets JA or NEIN for the meter flag.
                                                arrSheetValuesGrunddaten(spalte, 3) = werteueberseicht(row_verbrauch("kbez"))
                                                If m_Berichtstyp = "G" Then arrSheetValuesGrunddatenBri(spalte, 3) = werteueberseicht(row_verbrauch("kbez"))
                                                If zaehlpunktList(e) = "J" Then
                                                    arrSheetValuesGrunddaten(spalte, 6) = "JA"
                                                    If m_Berichtstyp = "G" Then arrSheetValuesGrunddatenBri(spalte, 6) = "JA"

                                                ElseIf zaehlpunktList(e) = "N" Then
                                                    arrSheetValuesGrunddaten(spalte, 6) = "NEIN"
                                                    If m_Berichtstyp = "G" Then arrSheetValuesGrunddatenBri(spalte, 6) = "NEIN"

                                                End If
                                                'nur ausgeben wenn verbrauchsjahe nicht leer ist und verbrauchsjahr ungleich dem nächsten verbrauchsjahr ist bzw. kbez nicht gleich
                                                If Verbrauchsjahr <> String.Empty AndAlso Verbrauchsjahr <> row_verbrauch("verbrauchsjahr") OrElse egtart <> String.Empty AndAlso egtart <> row_verbrauch("kbez") Then
                                                    spalteHgt = GetColumnNumberEnergietraeger(Verbrauchsjahr)
                                                    arrSheetValuesGrunddaten(spalte, spalteHgt) = summeGmeh
                                                    arrSheetValuesGrunddaten(spalte, spalteHgt + 1) = summeCo2

                                                    ' The emission sum goes into the third year column
                                                    ' only when the previous year had a matching
                                                    ' emission year.
                                                    If Not IsDBNull(row_verbrauch("emissionsjahr")) Then
                                                        If Verbrauchsjahr = emissionsjahr Then
                                                            arrSheetValuesGrunddaten(spalte, spalteHgt + 2) = summeEmiCo2
                                                        End If

                                                    End If
                                                    'Bezuggrößen
                                                    Dim m2Beh As Double = FReport.AbfrageBezugsgroesse(m_ds, row_typ("typ_id"), Verbrauchsjahr, 1)

                                                    ' AbfrageBezugsgroesse is called with 1, 10 and 11
                                                    ' for the values stored as M2Beh, Solar and kwp. The
                                                    ' DataTable row is created once per building and
                                                    ' year, and dictEbb prevents the final flush after
                                                    ' the loop from adding it again.
                                                    If Not dictEbb.ContainsKey(row_typ("typ_id") & "-" & Verbrauchsjahr) Then
                                                        Dim solar As Double = FReport.AbfrageBezugsgroesse(m_ds, row_typ("typ_id"), Verbrauchsjahr, 10)
                                                        Dim kwp As Double = FReport.AbfrageBezugsgroesse(m_ds, row_typ("typ_id"), Verbrauchsjahr, 11)
                                                        dr_newebb = dt_ebb.NewRow
                                                        dr_newebb("ebb_id") = row_typ("typ_id")
                                                        dr_newebb("EBB_Bezeichnung") = row_typ("typgruppe")
                                                        dr_newebb("EBB_Typ") = row_typ("ebbtypgruppe")
                                                        dr_newebb("EBB_Zeitraum") = Verbrauchsjahr
                                                        dr_newebb("M2Beh") = m2Beh
                                                        dr_newebb("Solar") = solar
                                                        dr_newebb("kwp") = kwp
                                                        dt_ebb.Rows.Add(dr_newebb)
                                                        dictEbb.Add(row_typ("typ_id") & "-" & Verbrauchsjahr, dr_newebb)
                                                    End If

                                                    ' The sums are reset after the flush, so the current
                                                    ' row starts the new year's totals.
                                                    summeEnergietraeger = 0
                                                    summeGmeh = 0
                                                    summeCo2 = 0
                                                    summeEmiCo2 = 0
                                                End If
                                                Dim tempsummeGmeh As Double = 0
                                                Dim tempsummeCo2 As Double = 0
                                                ' For "G" with flag J, the BRI buffer gets the
                                                ' values that getBezugsgroessen leaves in the two
                                                ' temp sums for this row and year. The
                                                ' lastkbez/lastspaltee guard skips repeated calls
                                                ' while further records of the same year arrive.
                                                spalteHgt = GetColumnNumberEnergietraeger(row_verbrauch("verbrauchsjahr"))
                                                If m_Berichtstyp = "G" AndAlso zaehlpunktList(e) = "J" Then
                                                    If lastkbez <> spalte OrElse lastspaltee <> spalteHgt Then
                                                        getBezugsgroessen(m_EbbIDTyp, tempsummeGmeh, tempsummeCo2, row_verbrauch("verbrauchsjahr"), 0, row_egt("kbez"), m_gruppenID)
                                                        arrSheetValuesGrunddatenBri(spalte, spalteHgt) = tempsummeGmeh
                                                        arrSheetValuesGrunddatenBri(spalte, spalteHgt + 1) = tempsummeCo2
                                                        lastkbez = spalte
                                                        lastspaltee = spalteHgt
                                                    End If
                                                End If
                                                ' Without a unit, gmeh is summed as it is. With a
                                                ' unit, gmeh is divided by heizwert and multiplied
                                                ' by einheitenfaktor; for example, gmeh 5000,
                                                ' heizwert 10 and factor 2 add 1000.
                                                If m_einheitenID = -1 Then
                                                    summeEnergietraeger += row_verbrauch("summe")
                                                Else
                                                    summeEnergietraeger = summeEnergietraeger + ((row_verbrauch("summe") / row_verbrauch("heizwert")) * row_verbrauch("einheitenfaktor"))
                                                End If
                                                summeGmeh = summeEnergietraeger
                                                ' Verbrauchsjahr and egtart remember this row for
                                                ' the change check on the next row.
                                                Verbrauchsjahr = row_verbrauch("verbrauchsjahr")
                                                summeCo2 += row_verbrauch("gmko")

                                                If Not IsDBNull(row_verbrauch("tfaktor")) Then

                                                    ' The emission uses raw gmeh, not the converted
                                                    ' amount. For example, 20000 × 250 / 1,000,000 adds
                                                    ' 5.
                                                    summeEmiCo2 += ((row_verbrauch("summe") * row_verbrauch("tfaktor")) / 1000000)

                                                End If

                                                If Not IsDBNull(row_verbrauch("emissionsjahr")) Then
                                                    emissionsjahr = row_verbrauch("emissionsjahr")

                                                End If
                                                egtart = row_verbrauch("kbez")

                                            End If
                                        Next
                                        ' Flushes the last year, which the change check inside the
                                        ' loop never reaches.
                                        spalteHgt = GetColumnNumberEnergietraeger(Verbrauchsjahr)
                                        arrSheetValuesGrunddaten(spalte, spalteHgt) = summeGmeh
                                        arrSheetValuesGrunddaten(spalte, spalteHgt + 1) = summeCo2
                                        Dim tempsummeGmehJahr As Double = 0
                                        Dim tempsummeCo2Jahr As Double = 0
                                        ' The last year's BRI values are fetched again without the
                                        ' guard, which overwrites the cells filled in the loop for
                                        ' that year.
                                        If m_Berichtstyp = "G" AndAlso zaehlpunktList(e) = "J" Then
                                            spalteHgt = GetColumnNumberEnergietraeger(Verbrauchsjahr)
                                            getBezugsgroessen(m_EbbIDTyp, tempsummeGmehJahr, tempsummeCo2Jahr, Verbrauchsjahr, 0, row_egt("kbez"), m_gruppenID)
                                            arrSheetValuesGrunddatenBri(spalte, spalteHgt) = tempsummeGmehJahr
                                            arrSheetValuesGrunddatenBri(spalte, spalteHgt + 1) = tempsummeCo2Jahr
                                        End If
                                        If Verbrauchsjahr = emissionsjahr Then
                                            arrSheetValuesGrunddaten(spalte, spalteHgt + 2) = summeEmiCo2
                                        End If
                                        'Bezug m2Beheizt und solar
                                        Dim m2BehJahr As Double = FReport.AbfrageBezugsgroesse(m_ds, row_typ("typ_id"), Verbrauchsjahr, 1)
                                        ' Adds the same once-per-building-and-year entry as in the
                                        ' loop, now for the last year.
                                        If Not dictEbb.ContainsKey(row_typ("typ_id") & "-" & Verbrauchsjahr) Then
                                            Dim solar As Double = FReport.AbfrageBezugsgroesse(m_ds, row_typ("typ_id"), Verbrauchsjahr, 10)
                                            Dim kwp As Double = FReport.AbfrageBezugsgroesse(m_ds, row_typ("typ_id"), Verbrauchsjahr, 11)
                                            dr_newebb = dt_ebb.NewRow
                                            dr_newebb("ebb_id") = row_typ("typ_id")
                                            dr_newebb("EBB_Bezeichnung") = row_typ("typgruppe")
                                            dr_newebb("EBB_Typ") = row_typ("ebbtypgruppe")
                                            dr_newebb("EBB_Zeitraum") = Verbrauchsjahr
                                            dr_newebb("M2Beh") = m2BehJahr
                                            dr_newebb("Solar") = solar
                                            dr_newebb("kwp") = kwp
                                            dt_ebb.Rows.Add(dr_newebb)
                                            dictEbb.Add(row_typ("typ_id") & "-" & Verbrauchsjahr, dr_newebb)
                                        End If
                                    Else
                                        ' When there are no consumption records, the BRI row is
                                        ' marked NEIN for "G", and the Grunddaten row keeps only
                                        ' its header cells.
                                        If m_Berichtstyp = "G" Then arrSheetValuesGrunddatenBri(spalte, 6) = "NEIN"
                                    End If
                                    ' The row advances for every carrier and flag, so rows stay
                                    ' aligned between both buffers even when no data exist.
                                    spalte += 1

                                Next

                            Next

                        Next
                        'EinheitenName eingeben
                        If m_einheitenID <> -1 Then
                            ' Fills the row 1 headers: column 2 gets the unit name (only when a
                            ' unit is selected), and column 3 gets the emission name.
                            arrSheetValuesGrunddaten(1, 2) = m_Einheitenname
                            If m_Berichtstyp = "G" Then arrSheetValuesGrunddatenBri(1, 2) = m_Einheitenname
                        End If
                        arrSheetValuesGrunddaten(1, 3) = m_Emissionsname
                        If m_Berichtstyp = "G" Then arrSheetValuesGrunddatenBri(1, 3) = m_Emissionsname
                        ' Writes the buffer back to exactly the range it was read from, sized from
                        ' the building count.
                        appSheetStatistikAustria.Range("A1:CL" & dt_typ.Rows.Count * 70 + 10 & "").Value = arrSheetValuesGrunddaten
                        If m_Berichtstyp = "G" Then

                            appSheetStatistikAustria = objExcelAPP.Worksheets("Grunddaten_BRI")
                            appSheetStatistikAustria.Select()
                            appSheetStatistikAustria.Range("A1:CZ" & dt_typ.Rows.Count * 100 + 10 & "").Value = arrSheetValuesGrunddatenBri
                        End If
                    End If
                    ' Formats row 1 of the sheet that is current at this point: Grunddaten, or
                    ' Grunddaten_BRI for report type "G".
                    appRangeMrkStatistikAustria = appSheetStatistikAustria.Range("A1:AF1")
                    appRangeMrkStatistikAustria.Select()
                    appRangeMrkStatistikAustria.RowHeight = 23.25

                    'Teilfläche

                    With appRangeMrkStatistikAustria.Interior
                        .ColorIndex = 15
                    End With
                    With appRangeMrkStatistikAustria.Font
                        .Bold = True
                    End With
                    appRangeMrkStatistikAustria(1, 1).select()
                    FReport.blattformatierung(appSheetStatistikAustria, appRangeMrkStatistikAustria)
                    ' Relative to A1:AF1, selects row erstespalte (3) and the column at twice the
                    ' year count plus 1. For example, 3 years select G3.
                    appRangeMrkStatistikAustria(erstespalte, dictLiegenschaftstext.Count * 2 + 1).select()
                    ' The group name overwrites A1 of the current sheet. An unknown group ID
                    ' leaves A1 empty.
                    Dim queryGruppenTitel As String = "select name from t_em_energie_gruppe_def where id=" & m_gruppenID
                    Dim dr_GruppenTitel As DataRow = m_ds.GetFirstRow(queryGruppenTitel)
                    If Not dr_GruppenTitel Is Nothing Then
                        appRangeMrkStatistikAustria(1, 1) = dr_GruppenTitel("name")
                    Else
                        appRangeMrkStatistikAustria(1, 1) = ""
                    End If
                    '#####################################################################################################################################
                    '                                              Liste der Typen
                    '#####################################################################################################################################
                    Dim posTyp = 7
                    ' Lists the subject of the report from A7 downward. For "G" these are the
                    ' building names of the data part, and for "EBB" the selected buildings sorted
                    ' by name. For "EBB-Typen" they are the type names from the checked TypIDs
                    ' string, not from the regrouped m_TypIDsList.
                    appSheetStatistikAustria = objExcelAPP.Worksheets("Poolübersicht")
                    appSheetStatistikAustria.Select()
                    'Ausgabe der Tagtypen in die Übersicht
                    If m_Berichtstyp = "G" Then

                        If Not dtUebersicht Is Nothing Then
                            For Each rowLieg As DataRow In dtUebersicht.Rows
                                FReport.WriteToExcelzelle(appSheetStatistikAustria, appRangeMrkStatistikAustria, "A" & posTyp, rowLieg("typgruppe")) : posTyp = posTyp + 1
                            Next
                        End If
                    ElseIf m_Berichtstyp = "EBB" Then
                        Dim querylieg As String = "select bezeichnung from t_em_ebb where ebb_id in (" & m_ebbids.TrimEnd(",") & ") order by bezeichnung"
                        Dim dt_lieg As DataTable = m_ds.RunQuery(querylieg)
                        For Each rowEbb As DataRow In dt_lieg.Rows
                            FReport.WriteToExcelzelle(appSheetStatistikAustria, appRangeMrkStatistikAustria, "A" & posTyp, rowEbb("bezeichnung")) : posTyp = posTyp + 1
                        Next
                    ElseIf m_Berichtstyp = "EBB-Typen" Then
                        Dim querylieg As String = "select typbezeichnung from t_em_ebbtyp where typ_id in (" & m_TypIDs.TrimEnd(",") & ")"
                        Dim dt_lieg As DataTable = m_ds.RunQuery(querylieg)
                        For Each rowEbb As DataRow In dt_lieg.Rows
                            FReport.WriteToExcelzelle(appSheetStatistikAustria, appRangeMrkStatistikAustria, "A" & posTyp, rowEbb("typbezeichnung")) : posTyp = posTyp + 1
                        Next
                    End If


                    appSheetStatistikAustria.Columns("A:CZ").EntireColumn.Autofit

                    '########################################################################################################
                    '*******Grunddaten Bezugsgrößen
                    '########################################################################################################
                    Dim row As Integer = 2
                    ' Writes one row per building and year from dt_ebb into columns A to G,
                    ' starting at row 2, cell by cell through the marker range anchored at A1.
                    appSheetStatistikAustria = objExcelAPP.Worksheets("Grunddaten_Bezugsgroessen")
                    appRangeMrkStatistikAustria = appSheetStatistikAustria.Range("A1:A1")
                    appSheetStatistikAustria.Select()
                    For Each rowBez As DataRow In dt_ebb.Rows
                        appRangeMrkStatistikAustria(row, 1) = rowBez("ebb_id")
                        appRangeMrkStatistikAustria(row, 2) = rowBez("ebb_bezeichnung")
                        appRangeMrkStatistikAustria(row, 3) = rowBez("EBB_Typ")
                        appRangeMrkStatistikAustria(row, 4) = rowBez("EBB_zeitraum")
                        appRangeMrkStatistikAustria(row, 5) = rowBez("m2beh")
                        appRangeMrkStatistikAustria(row, 6) = rowBez("solar")
                        appRangeMrkStatistikAustria(row, 7) = rowBez("kwp")
                        row = row + 1
                    Next

                    ' Grunddaten is selected last, so the workbook is left showing that sheet.
                    appSheetStatistikAustria = objExcelAPP.Worksheets("Grunddaten")
                    appSheetStatistikAustria.Select()

                    FReport.WriteToProgressbar(newpro, "", "Bericht fertigestellt")
                Else
                    ' Reached when the template is missing or the report type is not one of the
                    ' three known values.
                    MsgBox("xls Vorlage nicht vorhanden. ", MsgBoxStyle.Critical)
                End If
            End If
        Catch ex As Exception
            ' Every exception from the queries, from Excel or from the ID check ends here with its
            ' message. The visible Excel instance stays open with whatever was already written.
            MsgBox("Fehler beim Export:" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the list unchanged when each non-blank comma entry parses as a Long with the
    ''' invariant culture. A sign and surrounding spaces are accepted, and blank entries are
    ''' skipped. For example, "12, 7,,3," passes and "12;7" throws ArgumentException. Null or empty
    ''' input is returned as it is.
    ''' </summary>
    Private Shared Function PruefeIdListe(ByVal ids As String) As String
        If String.IsNullOrEmpty(ids) Then Return ids
        For Each teil As String In ids.Split(","c)
            Dim wert As Long
            If teil.Trim() <> String.Empty AndAlso Not Long.TryParse(teil, NumberStyles.Integer, CultureInfo.InvariantCulture, wert) Then
                Throw New ArgumentException("Ungültige ID-Liste: " & ids)
            End If
        Next
        Return ids
    End Function

#End Region

End Class
