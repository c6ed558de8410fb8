' Builds an Excel energy report from a workbook template for a building pool ("G"), for selected
' EBBs ("EBB") or for selected EBB types ("EBB-Typen"). cmdReportGebaeudepool stores its arguments
' in class members and checks the two ID strings with IstIdListe before they go into SQL. It then
' opens the template through late-bound Excel automation, reads fixed ranges of the data sheets
' into arrays, fills them from queries and writes each array back with one assignment. With
' gruppenID -1 each data row pairs a group-level EBB type with an energy carrier; otherwise each
' row pairs a type with one abbreviation of the chosen energy group and a metered flag J or N.
' Year columns come from GetColumnNumberEnergietraeger and reference values from
' getBezugsgroessen. The consumption queries read m_EbbIDTyp, which is cleared and SetEbbIDTyp is
' called whenever the type changes.
Imports System.IO
Imports System.Xml.Serialization
Imports JALSAREN.Base.Kernel.Security.Security
Imports System.Text.RegularExpressions
Imports TORTERIO.PlugInLib
Imports ISH.Classes
Imports JALSAREN.DocServer
Imports TORTERIO.XMLStructure
Imports FormPrinting
Imports FormPrinting.FormPrintingCommands
Imports FormPrinting.FormPrintingClasses
Imports System.Net.Security


Partial Public Class Energietraeger


    ''' <summary>
    ''' Report Modul für Gebäudepool und EBBs 
    ''' </summary>
    Public Sub cmdReportGebaeudepool(ByVal Berichtstyp As String, _
                                 ByVal ds As TORTERIODataSource, _
                                 ByVal startjahr As Integer, _
                                 ByVal endjahr As Integer, _
                                 ByVal gruppenid As Integer, _
                                 ByVal einheitenid As Integer, _
                                 ByVal basisjahr As Integer, _
                                 ByVal EbbID As String, _
                                 ByVal EmissionsID As Integer, _
                                 ByVal TypIDs As String)
        Try
            ' The members are assigned before the ID strings are checked, so a rejected call still
            ' leaves them holding the new values. m_ds must be set here because every query below
            ' runs through it.
            m_ds = ds
            m_startjahr = startjahr
            m_endjahr = endjahr
            m_hgtbasisjahr = basisjahr
            ' The progress form is created here but only shown once the template is open and the
            ' type rows are loaded.
            Dim FProgress As New FProgress()
            m_gruppenID = gruppenid
            m_einheitenID = einheitenid
            m_emissionsID = EmissionsID
            m_ebbids = EbbID
            m_TypIDs = TypIDs
            ' Both strings are later concatenated into IN lists and typ_id comparisons, so they
            ' are checked first. The ArgumentException is caught by the Catch block at the end and
            ' shown as a message box.
            If Not IstIdListe(EbbID) Then
                Throw New ArgumentException("Ungültige ID-Liste.", "EbbID")
            End If
            If Not IstIdListe(TypIDs) Then
                Throw New ArgumentException("Ungültige ID-Liste.", "TypIDs")
            End If
            If TypIDs <> String.Empty Then
                ' Each entry is mapped to its group-level type. A type whose typbezeichnung
                ' differs from its typgruppe is a subtype, and the row whose typbezeichnung and
                ' typgruppe both equal that group gives the group typ_id. Example: for "5,9",
                ' where 9 belongs to the group whose row has typ_id 2, the list ends as 5 and 2.
                Dim array As String() = TypIDs.ToString.Split(CChar(","))
                For i As Integer = 0 To array.Length - 1
                    ' Blank parts, such as after a trailing comma, are skipped, matching what
                    ' IstIdListe accepts.
                    If array(i).Trim() = String.Empty Then Continue For
                    m_TypIDsList.Add(array(i))
                    Dim strSQL As String = "select * from t_em_ebbtyp where  typ_id=" & array(i)
                    Dim tblEbbTypDs = m_ds.RunQuery(strSQL)
                    ' Rows(0) expects the type to exist. An unknown ID makes it throw, and the
                    ' report ends in the Catch block.
                    If tblEbbTypDs.Rows(0)("typbezeichnung") <> tblEbbTypDs.Rows(0)("typgruppe") Then
                        Dim strsqlGruppe As String = "select typ_id from t_em_ebbtyp where typbezeichnung='" & tblEbbTypDs.Rows(0)("typgruppe") & "' and typgruppe='" & tblEbbTypDs.Rows(0)("typgruppe") & "'"
                        Dim tblEbbTyp = m_ds.RunQuery(strsqlGruppe)
                        ' The subtype is replaced only when its group is not listed yet. Example:
                        ' "9,10", both in the group with typ_id 2, ends as 2 and 10, because 10
                        ' was added before the check found 2.
                        If Not m_TypIDsList.Contains(tblEbbTyp.Rows(0)("typ_id")) Then
                            m_TypIDsList.Remove(array(i))
                            m_TypIDsList.Add(tblEbbTyp.Rows(0)("typ_id"))
                        End If
                    End If
                Next
            End If
            ' Both m_Berichtstyp and the Berichtstyp parameter are read below and hold the same
            ' value.
            m_Berichtstyp = Berichtstyp

            ' -1 means no unit conversion: consumption stays in the stored gmeh values, and cell
            ' B1 of the data sheets keeps its template content.
            If m_einheitenID <> -1 Then
                Dim strsql As String = "select name as einheitenname from t_em_energie_einheiten_def where id=" & m_einheitenID
                Dim dRow As DataRow = m_ds.GetFirstRow(strsql)
                m_Einheitenname = dRow("einheitenname").ToString
            End If

            ' The emission name is always looked up, and it ends up in cell C1 of the data sheets.
            Dim strsql1 As String = "select name as emissionsname from t_em_emission_def where id=" & m_emissionsID
            Dim dRow1 As DataRow = m_ds.GetFirstRow(strsql1)
            m_Emissionsname = dRow1("emissionsname").ToString

            'Jahr prüfen
            If IsNumeric(m_startjahr) AndAlso m_startjahr > 1970 AndAlso m_startjahr < 2100 AndAlso m_startjahr.ToString.Length = 4 AndAlso IsNumeric(m_endjahr) AndAlso m_endjahr.ToString.Length = 4 Then

                ' Reached only when the start year lies between 1971 and 2099 and both years have
                ' four digits; otherwise the method ends without any message. A start year after
                ' the end year just makes every year-range query return nothing.
                Dim vorlagenname As String = ""
                ' Only "G" has its own template, while "EBB-Typen" and "EBB" share one. Any other
                ' report type leaves the name empty, so File.Exists fails and the message below
                ' appears.
                If Berichtstyp = "G" Then
                    vorlagenname = Path.Combine(PlugInManager.AppDataPath, "Templates\EnergieReportVorlageEnergieträgerGebaeudepool.XLT")
                ElseIf Berichtstyp = "EBB-Typen" Then
                    vorlagenname = Path.Combine(PlugInManager.AppDataPath, "Templates\EnergieReportVorlageEnergieträger.XLT")
                ElseIf Berichtstyp = "EBB" Then
                    vorlagenname = Path.Combine(PlugInManager.AppDataPath, "Templates\EnergieReportVorlageEnergieträger.XLT")
                End If
                If Not File.Exists(vorlagenname) Then
                    MsgBox("xls Vorlage nicht vorhanden. ", MsgBoxStyle.Critical)
                Else
                    ' A new visible Excel instance opens the template. Its sheets are addressed by
                    ' name ("Grunddaten", "Grunddaten_BRI", "Energieträger", "Poolübersicht"), so
                    ' the template must contain all four.
                    Dim aExcelApp = CreateObject("Excel.Application")
                    aExcelApp.Visible = True
                    aExcelApp.Workbooks.Open(vorlagenname)
                    Dim oSheet = aExcelApp.Workbooks(1)
                    Dim WSheet = aExcelApp.Worksheets(1)
                    Dim OZelle = WSheet.Range("A1")
                    ' OZeilenindex is the row of the cell selected after formatting. OSpaltenindex
                    ' is the first year column stored in dicJahrhSpalte.
                    Dim OZeilenindex As Integer = 3
                    Dim OSpaltenindex As Integer = 7
                    Dim listBrennstoff As New List(Of String)
                    Dim lostGrenztwerte As New List(Of String)

                    ' Maps each year that has pool consumption to a column. Only its Count is used
                    ' later, to place the selection on the Energieträger sheet.
                    Dim dicJahrhSpalte As New Dictionary(Of Integer, String)
                    ' data1, data2 and data3 hold the Value2 arrays of Grunddaten, Grunddaten_BRI
                    ' and Energieträger. Value2 of a multi-cell range is a 1-based two-dimensional
                    ' array indexed row first, so SetValue(v, r, c) writes row r, column c.
                    Dim data1 As Array
                    Dim data3 As Array
                    Dim data2 As Array = Nothing
                    Dim erg As New Dictionary(Of Integer, Double)
                    Dim dsPool As New DataTable
                    Dim dsEbb As DataTable
                    WSheet = aExcelApp.Worksheets("Grunddaten")
                    WSheet.Select()

                    ' With no group, every energy carrier is reported separately; the Else branch
                    ' reports the abbreviations of one energy group instead.
                    If m_gruppenID = -1 Then
                        Dim dicFF As New Dictionary(Of String, Double)
                        'Poolverbrauch 
                        Dim strSQLPool = "select sum(gmeh)/1000 as summe,jahr from  t_em_verbrauch a left join t_em_zaehler c on a.zaehler_id = c.zaehler_id left join t_em_energie on c.energietraeger = t_em_energie.ent_id "
                        strSQLPool &= " where name is not null  and jahr >='" & m_startjahr & "' and jahr <='" & m_endjahr & "' group by jahr order by jahr"
                        ' Returns one row per year in the range, with gmeh summed and divided by
                        ' 1000. In this branch every year maps to column 7, because OSpaltenindex
                        ' is not advanced here, unlike the group branch.
                        dsPool = m_ds.RunQuery(strSQLPool)
                        For Each dRow As DataRow In dsPool.Rows
                            ' Add would throw on a repeated year; GROUP BY jahr keeps the keys
                            ' unique.
                            dicFF.Add(dRow("jahr"), CDbl(dRow("summe")))
                            dicJahrhSpalte.Add(CInt(dRow("jahr").ToString), OSpaltenindex)
                        Next
                        Dim strSQLTyp As String
                        Dim tbltyp As DataTable
                        ' Only group-level types (typgruppe equal to typbezeichnung) form the
                        ' outer loop, which is why the selected type IDs were mapped to group IDs
                        ' above.
                        strSQLTyp = "select typgruppe,typ_id from t_em_ebbtyp where typgruppe=typbezeichnung   order by typbezeichnung"
                        tbltyp = m_ds.RunQuery(strSQLTyp)
                        dsEbb = tbltyp

                        ' Rows are distinct over all selected columns, so a carrier with both J
                        ' and N meters yields two rows. With a unit selected, the eid condition in
                        ' WHERE keeps only carriers that have an entry for that unit.
                        Dim strSql2 As String = "select distinct energietraeger,t_em_energie.name,t_em_energie.einheit,t_em_zaehler.zaehl_ja,kurzbez" & vbCrLf
                        If m_einheitenID <> -1 Then
                            strSql2 &= ",FAKTOR as einheitenfaktor " & vbCrLf
                        End If
                        strSql2 &= " from t_em_energie inner join t_em_zaehler on t_em_zaehler.energietraeger = t_em_energie.ent_id  left join T_EM_ENERGIE_EINHEITEN on T_EM_ENERGIE_EINHEITEN.ENT_ID = T_EM_ENERGIE.ENT_ID " & vbCrLf
                        If m_einheitenID <> -1 Then
                            strSql2 &= " where T_EM_ENERGIE_EINHEITEN.eid = " & m_einheitenID
                        End If
                        strSql2 &= " order by t_em_energie.name,zaehl_ja"

                        Dim dsEnergietraeger As DataTable = m_ds.RunQuery(strSql2)

                        Dim dicTyp As New Dictionary(Of String, String)
                        ' Maps each type group name to the text written in column 5. Every
                        ' typgruppe in tbltyp must be a key, or the lookup in the loop throws.
                        dicTyp = FReport.GetDicEbbTypen(m_ds)
                        Dim dicEnergietraeger As New Dictionary(Of Integer, String)
                        data1 = WSheet.UsedRange.Value2

                        ' The UsedRange read is replaced at once by a fixed range: one row per
                        ' type and carrier, plus ten. Example: 4 types and 5 carriers give
                        ' A1:CZ30, while the loop fills rows 3 to 22.
                        data1 = WSheet.Range("A1:CZ" & tbltyp.Rows.Count * dsEnergietraeger.Rows.Count + 10 & "").Value2
                        ' For other report types WSheet stays on Grunddaten, so data2 becomes a
                        ' second copy of that sheet that is filled but never written back.
                        If Berichtstyp = "G" Then
                            WSheet = aExcelApp.Worksheets("Grunddaten_BRI")
                            WSheet.Select()
                        End If
                        data2 = WSheet.UsedRange.Value2

                        data2 = WSheet.Range("A1:CZ" & tbltyp.Rows.Count * dsEnergietraeger.Rows.Count + 10 & "").Value2

                        WSheet = aExcelApp.Worksheets("Energieträger")
                        WSheet.Select()

                        data3 = WSheet.UsedRange.Value2

                        ' Energieträger uses a fixed A1:AZ100 block, so its list of carriers has
                        ' rows 2 to 100 available.
                        data3 = WSheet.Range("A1:AZ100").Value2

                        ' Grunddaten is selected again because WSheet must point at it when data1
                        ' is written back after the loop.
                        WSheet = aExcelApp.Worksheets("Grunddaten")
                        WSheet.Select()

                        ' listBrennstoffEbbTyp records the carrier names already listed on the
                        ' Energieträger sheet, so each name gets one row there even though it
                        ' repeats for every type. Despite its name, SpalteEnergietraeger is the
                        ' current row in data1 and data2, starting at 3 below the header rows.
                        ' letzterVerbrauchsjahr holds the last typ_id handled.
                        Dim listBrennstoffEbbTyp As New List(Of String)
                        Dim zeile As Integer = 2
                        Dim SpalteEnergietraeger As Integer = 3
                        Dim OSpaltenindexEnergietraeger As Integer = 7
                        Dim letzterVerbrauchsjahr As Integer = 0
                        FProgress.Show()
                        FReport.WriteToProgressbar(FProgress, "", "Beginn des Berichts")
                        FProgress.ProgressBar1.Minimum = 0
                        ' The bar advances once per type, so its maximum is the type count.
                        FProgress.ProgressBar1.Maximum = tbltyp.Rows.Count
                        For Each drTyp As DataRow In dsEbb.Rows
                            FProgress.ProgressBar1.Value += 1
                            For Each drEnergietraeger As DataRow In dsEnergietraeger.Rows
                                ' Per-row layout: 1 name, 2 abbreviation, 3 unit, 4 type group, 5
                                ' type text, 6 JA/NEIN. Year data starts at the column returned by
                                ' GetColumnNumberEnergietraeger.
                                OSpaltenindexEnergietraeger = 7
                                data1.SetValue(drEnergietraeger("name"), SpalteEnergietraeger, 1)
                                data1.SetValue(drEnergietraeger("kurzbez"), SpalteEnergietraeger, 2)
                                data2.SetValue(drEnergietraeger("name"), SpalteEnergietraeger, 1)
                                data2.SetValue(drEnergietraeger("kurzbez"), SpalteEnergietraeger, 2)
                                If m_einheitenID = -1 Then
                                    ' Without a unit selection, the unit shown is the comparison
                                    ' unit of a tariff used by this carrier's meters; GetFirstRow
                                    ' takes the first match.
                                    Dim strEinheit As String = "select me_vergleich from t_em_tarif where tarif_id in (select tarif_id from t_em_zaehler where energietraeger=" & drEnergietraeger("energietraeger") & ")"
                                    Dim vergleich As DataRow = m_ds.GetFirstRow(strEinheit)
                                    ' Only Grunddaten gets the unit column in this branch; data2
                                    ' keeps its template content there.
                                    data1.SetValue(vergleich("me_vergleich").ToString, SpalteEnergietraeger, 3)

                                Else
                                    ' The selected unit's name is used when the carrier has one;
                                    ' otherwise the tariff comparison unit is used. It is aliased
                                    ' to einheit so one column name serves both queries.
                                    Dim strEinheit As String = "select einheit from t_em_energie_einheiten where eid=" & m_einheitenID & " and ent_id=" & drEnergietraeger("energietraeger")
                                    Dim Einheit As DataRow = m_ds.GetFirstRow(strEinheit)
                                    If Einheit Is Nothing Then
                                        strEinheit = "select me_vergleich as einheit from t_em_tarif where tarif_id in (select tarif_id from t_em_zaehler where energietraeger=" & drEnergietraeger("energietraeger") & ")"
                                        Einheit = m_ds.GetFirstRow(strEinheit)
                                    End If
                                    data1.SetValue(Einheit("einheit").ToString, SpalteEnergietraeger, 3)
                                End If

                                ' Each carrier name gets one row on the Energieträger sheet,
                                ' starting at row 2: the tariff or selected unit in column 3 and
                                ' the carrier's own unit in column 4. If a unit is selected but
                                ' the carrier has none, column 3 keeps its template value.
                                If Not listBrennstoffEbbTyp.Contains(drEnergietraeger("name")) Then
                                    data3.SetValue(drEnergietraeger("name"), zeile, 1)
                                    data3.SetValue(drEnergietraeger("kurzbez"), zeile, 2)
                                    If m_einheitenID = -1 Then
                                        Dim strEinheit As String = "select me_vergleich from t_em_tarif where tarif_id in (select tarif_id from t_em_zaehler where energietraeger=" & drEnergietraeger("energietraeger") & ")"
                                        Dim vergleich As DataRow = m_ds.GetFirstRow(strEinheit)
                                        data3.SetValue(vergleich("me_vergleich").ToString, zeile, 3)
                                    Else
                                        Dim strEinheit As String = "select einheit from t_em_energie_einheiten where eid=" & m_einheitenID & " and ent_id=" & drEnergietraeger("energietraeger")
                                        Dim Einheit As DataRow = m_ds.GetFirstRow(strEinheit)
                                        If Not Einheit Is Nothing Then
                                            data3.SetValue(Einheit("einheit").ToString, zeile, 3)
                                        End If
                                    End If
                                    data3.SetValue(drEnergietraeger("einheit"), zeile, 4)
                                    listBrennstoffEbbTyp.Add(drEnergietraeger("name"))
                                    zeile += 1
                                End If

                                data1.SetValue(drTyp("typgruppe"), SpalteEnergietraeger, 4)
                                data1.SetValue(dicTyp(drTyp("typgruppe")), SpalteEnergietraeger, 5)
                                data2.SetValue(drTyp("typgruppe"), SpalteEnergietraeger, 4)
                                data2.SetValue(dicTyp(drTyp("typgruppe")), SpalteEnergietraeger, 5)
                                ' A zaehl_ja value other than J or N leaves column 6 as read from
                                ' the template.
                                If drEnergietraeger("zaehl_ja") = "J" Then
                                    data1.SetValue("JA", SpalteEnergietraeger, 6)
                                    data2.SetValue("JA", SpalteEnergietraeger, 6)
                                ElseIf drEnergietraeger("zaehl_ja") = "N" Then
                                    data1.SetValue("NEIN", SpalteEnergietraeger, 6)
                                    data2.SetValue("NEIN", SpalteEnergietraeger, 6)
                                End If

                                ' The EBB list is rebuilt only when the type changes, since all
                                ' carriers of one type share it. m_EbbIDTyp is cleared before
                                ' SetEbbIDTyp runs, and every query below reads it as a
                                ' comma-separated list with its trailing comma trimmed.
                                If letzterVerbrauchsjahr = 0 OrElse letzterVerbrauchsjahr <> drTyp("typ_id") Then
                                    m_EbbIDTyp = ""
                                    SetEbbIDTyp(drTyp("typ_id"))
                                End If

                                letzterVerbrauchsjahr = drTyp("typ_id")

                                Dim ebbidpooltypenok As Boolean = False
                                ' For "EBB-Typen" only the selected, group-mapped types are
                                ' queried; every other report type queries all types. A type that
                                ' is skipped, or that has an empty m_EbbIDTyp, keeps its row
                                ' without year values.
                                If m_Berichtstyp = "EBB-Typen" Then
                                    If m_TypIDsList.Contains(drTyp("typ_id")) Then
                                        ebbidpooltypenok = True
                                    Else
                                        ebbidpooltypenok = False
                                    End If
                                Else
                                    ebbidpooltypenok = True
                                End If

                                If ebbidpooltypenok = True AndAlso m_EbbIDTyp <> String.Empty Then
                                    ' Each consumption row is joined to every emission factor year
                                    ' of its carrier. The supplier factor is used when it is
                                    ' present and non-zero, otherwise the general factor. The loop
                                    ' keeps only rows whose emission year equals the consumption
                                    ' year, so only that year's factor applies.
                                    Dim strsql As String = "select  gmeh as summe,t_em_verbrauch.gmko as gmko,T_EM_VERBRAUCH.jahr as verbrauchsjahr,T_EM_EMISSION.JAHR as emissionsjahr , " & vbCrLf
                                    strsql &= "case when  T_EM_EMISSION_VERSORGER.Faktor IS null or T_EM_EMISSION_VERSORGER.Faktor = 0  then T_EM_EMISSION.faktor Else T_EM_EMISSION_VERSORGER.faktor end as tfaktor " & vbCrLf
                                    strsql &= ",T_EM_ENERGIE_EINHEITEN.FAKTOR as einheitenfaktor,T_EM_ENERGIE.EINHEIT as energietraegereinheit,T_EM_ENERGIE.HEIZWERT " & vbCrLf
                                    strsql &= " from T_EM_VERBRAUCH left join T_EM_ZAEHLER on T_EM_ZAEHLER.ZAEHLER_ID = T_EM_VERBRAUCH.ZAEHLER_ID " & vbCrLf
                                    strsql &= " left join T_EM_ENERGIE on T_EM_ENERGIE.ENT_ID = T_EM_ZAEHLER.ENERGIETRAEGER " & vbCrLf
                                    strsql &= " left join  T_EM_EMISSION on T_EM_EMISSION.ENT_ID = T_EM_ENERGIE.ENT_ID " & vbCrLf
                                    strsql &= " left join T_EM_EMISSION_VERSORGER on T_EM_EMISSION.ENT_ID = T_EM_EMISSION_VERSORGER.ENT_ID and T_EM_EMISSION_VERSORGER.Versorger_ID = T_EM_ZAEHLER.VERSORGER_ID and T_EM_EMISSION.JAHR = T_EM_EMISSION_VERSORGER.jahr" & vbCrLf
                                    strsql &= " left join t_em_energie_einheiten on T_EM_ENERGIE_EINHEITEN.ENT_ID = T_EM_ENERGIE.ENT_ID"

                                    ' Filters on year range, the row's metered flag and carrier,
                                    ' meters with zaehl_me_ja J, and EBBs of the current type.
                                    ' "EBB" also restricts to the EBBs passed in, so only EBBs in
                                    ' both lists count.
                                    strsql &= " where  t_em_verbrauch.jahr >='" & m_startjahr & "' and t_em_verbrauch.jahr <='" & m_endjahr & "'  and T_EM_ZAEHLER.ZAEHL_JA = '" & drEnergietraeger("zaehl_ja") & "' and T_EM_ZAEHLER.ENERGIETRAEGER =" & drEnergietraeger("energietraeger")
                                    strsql &= " and t_em_zaehler.zaehl_me_ja='J'"
                                    strsql &= " and t_em_verbrauch.ebb_id in(" & m_EbbIDTyp.TrimEnd(CChar(",")) & ")" & vbCrLf
                                    If m_einheitenID <> -1 Then
                                        strsql &= " and eid=" & m_einheitenID
                                    End If
                                    ' For "EBB-Typen" this repeats the type's EBB filter; "G" adds
                                    ' no further restriction.
                                    If m_Berichtstyp = "EBB-Typen" Then
                                        strsql &= "and t_em_verbrauch.ebb_id in (" & m_EbbIDTyp.TrimEnd(CChar(",")) & ")"
                                    ElseIf m_Berichtstyp = "EBB" Then
                                        strsql &= "and t_em_verbrauch.ebb_id in (" & m_ebbids.TrimEnd(CChar(",")) & ")"
                                    End If
                                    strsql &= "order by t_em_verbrauch.jahr"

                                    Dim Strsql3 As String

                                    Strsql3 = strsql
                                    Dim tblVerbrauch As DataTable = m_ds.RunQuery(Strsql3)
                                    ' Rows arrive ordered by year. Sums are accumulated per year
                                    ' and flushed when the year changes, and the last year is
                                    ' written after the loop.
                                    If tblVerbrauch.Rows.Count > 0 Then
                                        Dim yearsum As Double = 0.0
                                        Dim ColSum As Double = 0.0
                                        Dim tsum As Double = 0.0
                                        Dim letzteJahr As String = ""
                                        Dim letzteemissionsjahr As String = ""
                                        Dim iii As Integer = 0
                                        ' Rows with no emission year, or with an emission year
                                        ' different from the consumption year, are skipped and add
                                        ' neither consumption, cost nor emissions.
                                        For Each dr As DataRow In tblVerbrauch.Rows
                                            iii += 1
                                            'Prüfung, ob vorhergehendes Verbrauchsjahr mit DemsEmissionsjahr übereinstimmt, bzw. ob überhaupt eines vorhanden ist
                                            If Not IsDBNull(dr("emissionsjahr")) AndAlso dr("verbrauchsjahr") = dr("emissionsjahr") Then
                                                'Gab es vorher schon ein Verbrauchsjahr?
                                                'Wurde dieses schon geschrieben? 
                                                If letzteJahr <> String.Empty AndAlso letzteJahr <> dr("verbrauchsjahr") Then
                                                    'Dann vorhergehendes Jahr schreiben.
                                                    OSpaltenindexEnergietraeger = GetColumnNumberEnergietraeger(letzteJahr)
                                                    ' Consumption goes to the year's start column, cost
                                                    ' (gmko) to the next one, and the emission total to
                                                    ' the one after that.
                                                    data1.SetValue(yearsum, SpalteEnergietraeger, OSpaltenindexEnergietraeger)
                                                    data1.SetValue(ColSum, SpalteEnergietraeger, OSpaltenindexEnergietraeger + 1)
                                                    'Bezugsgröße
                                                    If drEnergietraeger("zaehl_ja") = "J" And Berichtstyp = "G" Then
                                                        Dim bezugsFläche As Double
                                                        Dim bezugsHG As Double
                                                        ' For the pool report and metered rows, the two
                                                        ' reference values for the flushed year come from
                                                        ' getBezugsgroessen and are written to
                                                        ' Grunddaten_BRI in the same columns.
                                                        getBezugsgroessen(m_EbbIDTyp, bezugsFläche, bezugsHG, letzteJahr, drEnergietraeger("energietraeger"), "", m_gruppenID)
                                                        data2.SetValue(bezugsFläche, SpalteEnergietraeger, OSpaltenindexEnergietraeger)
                                                        data2.SetValue(bezugsHG, SpalteEnergietraeger, OSpaltenindexEnergietraeger + 1)
                                                    End If
                                                    ' The emission total is written only when an
                                                    ' emission year was recorded for the flushed year.
                                                    If Not IsDBNull(dr("emissionsjahr")) AndAlso letzteJahr = letzteemissionsjahr Then
                                                        data1.SetValue(tsum, SpalteEnergietraeger, OSpaltenindexEnergietraeger + 2)
                                                    End If
                                                    yearsum = 0.0
                                                    ColSum = 0.0
                                                    tsum = 0.0
                                                End If
                                                'gmeh aufaddieren
                                                Dim summekonvertiert As Double = 0.0
                                                ' With a unit selected, the raw value is divided by
                                                ' the heating value and multiplied by the unit
                                                ' factor. Example: summe 12000, heizwert 10 and
                                                ' einheitenfaktor 0.5 give 600.
                                                If m_einheitenID = -1 Then
                                                    summekonvertiert = dr("summe")
                                                Else
                                                    summekonvertiert = dr("summe") / dr("heizwert") * dr("einheitenfaktor")

                                                End If
                                                yearsum += summekonvertiert
                                                ' Cost is added without any unit conversion.
                                                ColSum += dr("gmko")
                                                If Not IsDBNull(dr("tfaktor")) Then
                                                    ' Emissions use the raw summe, not the converted
                                                    ' value. Example: summe 50000 and tfaktor 200 add
                                                    ' 10; a row without a factor adds nothing.
                                                    tsum += dr("summe") * dr("tfaktor") / 1000000
                                                End If


                                                'Letztes Verbrauchsjahr belegen
                                                letzteJahr = dr("verbrauchsjahr")
                                                'Emissionsjahr belegen, wenn vorhanden
                                                If Not IsDBNull(dr("emissionsjahr")) AndAlso dr("verbrauchsjahr") = dr("emissionsjahr") Then
                                                    ' The enclosing If already requires the years to
                                                    ' match, so after any counted row
                                                    ' letzteemissionsjahr equals letzteJahr.
                                                    letzteemissionsjahr = dr("emissionsjahr")
                                                End If
                                            End If
                                        Next
                                        'Letzte Zeile schreiben
                                        OSpaltenindexEnergietraeger = GetColumnNumberEnergietraeger(letzteJahr)
                                        ' The final flush is skipped when the column lookup for
                                        ' letzteJahr yields 0.
                                        If OSpaltenindexEnergietraeger <> 0 Then
                                            data1.SetValue(yearsum, SpalteEnergietraeger, OSpaltenindexEnergietraeger)
                                            data1.SetValue(ColSum, SpalteEnergietraeger, OSpaltenindexEnergietraeger + 1)
                                            'Bezugsgröße
                                            If drEnergietraeger("zaehl_ja") = "J" And Berichtstyp = "G" Then
                                                Dim bezugsFläche As Double = 0
                                                Dim bezugsHG As Double = 0
                                                getBezugsgroessen(m_EbbIDTyp, bezugsFläche, bezugsHG, letzteJahr, drEnergietraeger("energietraeger"), "", m_gruppenID)
                                                data2.SetValue(bezugsFläche, SpalteEnergietraeger, OSpaltenindexEnergietraeger)
                                                data2.SetValue(bezugsHG, SpalteEnergietraeger, OSpaltenindexEnergietraeger + 1)
                                            End If

                                            If letzteJahr = letzteemissionsjahr Then
                                                data1.SetValue(tsum, SpalteEnergietraeger, OSpaltenindexEnergietraeger + 2)
                                            End If
                                        End If

                                    End If

                                End If
                                ' The row advances for every type and carrier, with or without
                                ' data, so row = 3 + type index × carrier count + carrier index.
                                ' Example: with 5 carriers, the third carrier of the second type
                                ' is row 10.
                                SpalteEnergietraeger += 1
                            Next

                        Next

                        ' Header cells B1 (unit name) and C1 (emission name) are set in both
                        ' arrays.
                        If m_einheitenID <> -1 Then
                            data1.SetValue(m_Einheitenname, 1, 2)
                            data2.SetValue(m_Einheitenname, 1, 2)
                        End If

                        data1.SetValue(m_Emissionsname, 1, 3)
                        data2.SetValue(m_Emissionsname, 1, 3)
                        ' One Value2 assignment writes the whole array back; the range is the same
                        ' as the one read, so the array shape fits.
                        WSheet.Range("A1:CZ" & tbltyp.Rows.Count * dsEnergietraeger.Rows.Count + 10 & "").Value2 = data1
                        If Berichtstyp = "G" Then
                            WSheet = aExcelApp.Worksheets("Grunddaten_BRI")
                            WSheet.Select()
                            WSheet.Range("A1:CZ" & tbltyp.Rows.Count * dsEnergietraeger.Rows.Count + 10 & "").Value2 = data2
                        End If

                        WSheet = aExcelApp.Worksheets("Energieträger")
                        WSheet.Select()

                        data3.SetValue("Einheit(TarifModell)", 1, 3)
                        data3.SetValue("Einheit(Energieträger)", 1, 4)
                        data3.SetValue("Faktor", 1, 5)
                        ' Column 5 gets only its header "Faktor"; the loop puts no values there.
                        WSheet.Range("A1:AZ100").Value2 = data3

                    Else
                        'Emissionswerte 
                        Dim kbezHash As New Dictionary(Of String, String)
                        ' The group definition holds two parallel comma lists, kbez abbreviations
                        ' and Lbez long names, paired by position. Lbez needs at least as many
                        ' entries as kbez, and a repeated abbreviation makes Add throw; either
                        ' case ends the report in the Catch block.
                        Dim strsql77 = "select * from t_em_energie_gruppe_def where id=" & m_gruppenID
                        Dim dRow77 As DataRow = m_ds.GetFirstRow(strsql77)
                        Dim aKbez() As String = dRow77("kbez").ToString.Split(CChar(","))
                        Dim aLbez() As String = dRow77("Lbez").ToString.Split(CChar(","))
                        For i As Integer = 0 To aKbez.Length - 1
                            kbezHash.Add(aKbez(i), aLbez(i))
                        Next

                        Dim dicFF As New Dictionary(Of String, Double)
                        'Poolverbrauch 
                        Dim strSQLPool = "select sum(gmeh)/1000 as summe,jahr from  t_em_verbrauch a left join t_em_zaehler c on a.zaehler_id = c.zaehler_id left join t_em_energie on c.energietraeger = t_em_energie.ent_id "
                        strSQLPool &= " where name is not null  and jahr >='" & m_startjahr & "' and jahr <='" & m_endjahr & "'"
                        strSQLPool &= "  group by jahr order by jahr"
                        dsPool = m_ds.RunQuery(strSQLPool)
                        For Each dRow As DataRow In dsPool.Rows
                            dicFF.Add(dRow("jahr"), CDbl(dRow("summe")))
                            dicJahrhSpalte.Add(CInt(dRow("jahr").ToString), OSpaltenindex)
                            ' Here each year gets its own start column, three apart. Example: 2019
                            ' to 2021 map to 7, 10 and 13.
                            OSpaltenindex += 3
                        Next

                        Dim strSQLTyp As String
                        Dim tbltyp As DataTable
                        ' As in the other branch, only group-level types form the outer loop.
                        strSQLTyp = "select typgruppe,typ_id from t_em_ebbtyp where typgruppe=typbezeichnung    order by typbezeichnung"
                        tbltyp = m_ds.RunQuery(strSQLTyp)
                        dsEbb = tbltyp

                        ' Returns one row per abbreviation of the selected group, ordered by kbez.
                        ' Each abbreviation produces two data rows, one for J meters and one for N
                        ' meters.
                        Dim strSql2 As String = "select distinct GID,NAME,T_EM_ENERGIE_GRUPPE.kbez from t_em_energie_gruppe "
                        strSql2 &= " left join T_EM_ENERGIE_GRUPPE_DEF on T_EM_ENERGIE_GRUPPE_DEF.ID = T_EM_ENERGIE_GRUPPE.GID "
                        strSql2 &= " where GID =" & m_gruppenID & " order by T_EM_ENERGIE_GRUPPE.kbez"

                        Dim dsEnergietraeger As DataTable = m_ds.RunQuery(strSql2)

                        Dim dicTyp As New Dictionary(Of String, String)
                        dicTyp = FReport.GetDicEbbTypen(m_ds)
                        Dim dicEnergietraeger As New Dictionary(Of Integer, String)
                        data1 = WSheet.UsedRange.Value2

                        ' The range reserves 100 rows per type plus ten, which holds about 50
                        ' abbreviations with both flags per type. Example: 3 types give A1:CZ310.
                        data1 = WSheet.Range("A1:CZ" & tbltyp.Rows.Count * 100 + 10 & "").Value2
                        ' data2 is read and written only for "G". For other types it stays
                        ' Nothing, and every write to it below is guarded by the same check.
                        If Berichtstyp = "G" Then
                            WSheet = aExcelApp.Worksheets("Grunddaten_BRI")
                            WSheet.Select()
                            data2 = WSheet.UsedRange.Value2

                            data2 = WSheet.Range("A1:CZ" & tbltyp.Rows.Count * 100 + 10 & "").Value2
                        End If

                        WSheet = aExcelApp.Worksheets("Energieträger")
                        WSheet.Select()

                        data3 = WSheet.UsedRange.Value2

                        data3 = WSheet.Range("A1:AZ100").Value2

                        WSheet = aExcelApp.Worksheets("Grunddaten")
                        WSheet.Select()

                        ' Maps each abbreviation to the unit text written on the Energieträger
                        ' sheet, so that sheet lists each abbreviation once and later rows reuse
                        ' its unit.
                        Dim dicKbezLaufendeNummer As New Dictionary(Of String, String)
                        Dim zeile As Integer = 2
                        Dim SpalteEnergietraeger As Integer = 3
                        Dim OSpaltenindexEnergietraegerbase As Integer = SpalteEnergietraeger
                        Dim OSpaltenindexEnergietraeger As Integer = 7
                        Dim letzterVerbrauchsjahr As Integer = 0
                        ' These two remember the row and year column that last received reference
                        ' values. Both start at 0.
                        Dim letztesjahrSpalteBezugsgroessen As Integer
                        Dim letztesJahrAuswertespalte As Integer
                        ' Holds the two metered flags, so every abbreviation gets a J row followed
                        ' by an N row.
                        Dim den As String() = "J,N".ToString.Split(CChar(","))
                        FProgress.Show()
                        FReport.WriteToProgressbar(FProgress, "", "Beginn des Berichts")
                        FProgress.ProgressBar1.Minimum = 0
                        FProgress.ProgressBar1.Maximum = tbltyp.Rows.Count
                        For Each drTyp As DataRow In tbltyp.Rows

                            FProgress.ProgressBar1.Value += 1

                            For Each drEnergietraeger As DataRow In dsEnergietraeger.Rows
                                For u As Integer = 0 To den.Length - 1
                                    ' The group name goes into A1 once, while the first row is
                                    ' being filled.
                                    If SpalteEnergietraeger = OSpaltenindexEnergietraegerbase Then
                                        data1.SetValue(drEnergietraeger("name"), 1, 1)
                                    End If
                                    ' kbezHash must hold every abbreviation the group query
                                    ' returns, or this lookup throws.
                                    data1.SetValue(kbezHash(drEnergietraeger("kbez")), SpalteEnergietraeger, 1)
                                    data1.SetValue(drEnergietraeger("kbez"), SpalteEnergietraeger, 2)
                                    data1.SetValue(drTyp("typgruppe"), SpalteEnergietraeger, 4)
                                    data1.SetValue(dicTyp(drTyp("typgruppe")), SpalteEnergietraeger, 5)
                                    If Berichtstyp = "G" Then
                                        data2.SetValue(kbezHash(drEnergietraeger("kbez")), SpalteEnergietraeger, 1)
                                        data2.SetValue(drEnergietraeger("kbez"), SpalteEnergietraeger, 2)
                                        data2.SetValue(drTyp("typgruppe"), SpalteEnergietraeger, 4)
                                        data2.SetValue(dicTyp(drTyp("typgruppe")), SpalteEnergietraeger, 5)
                                    End If
                                    ' As in the other branch, the EBB list is rebuilt only when
                                    ' the type changes.
                                    If letzterVerbrauchsjahr = 0 OrElse letzterVerbrauchsjahr <> drTyp("typ_id") Then
                                        m_EbbIDTyp = ""
                                        SetEbbIDTyp(drTyp("typ_id"))
                                    End If

                                    letzterVerbrauchsjahr = drTyp("typ_id")

                                    Dim ebbidpooltypenok As Boolean = False
                                    If m_Berichtstyp = "EBB-Typen" Then
                                        If m_TypIDsList.Contains(drTyp("typ_id")) Then
                                            ebbidpooltypenok = True
                                        Else
                                            ebbidpooltypenok = False
                                        End If
                                    Else
                                        ebbidpooltypenok = True
                                    End If

                                    If ebbidpooltypenok = True AndAlso m_EbbIDTyp <> String.Empty Then
                                        Dim strsql As String = ""
                                        ' The query starts from the group's carrier entries, so
                                        ' all carriers that share this abbreviation are summed
                                        ' together into one row.
                                        strsql &= "select gid,T_EM_ENERGIE_GRUPPE.kbez, gmeh as summe,t_em_verbrauch.jahr as verbrauchsjahr,t_em_emission.jahr as emissionsjahr,T_EM_ENERGIE_GRUPPE_DEF.NAME,T_EM_ENERGIE.EINHEIT, ZAEHL_JA,t_em_verbrauch.gmko as gmko," & vbCrLf
                                        strsql &= " case when  T_EM_EMISSION_VERSORGER.Faktor IS null or T_EM_EMISSION_VERSORGER.Faktor = 0  then T_EM_EMISSION.faktor Else T_EM_EMISSION_VERSORGER.faktor end as tfaktor " & vbCrLf
                                        If m_einheitenID <> -1 Then
                                            strsql &= " ,T_EM_ENERGIE_EINHEITEN.FAKTOR as einheitenfaktor"
                                        End If
                                        strsql &= " ,t_em_energie.eh as energietraegereinheit,heizwert,t_em_energie.ent_id" & vbCrLf
                                        strsql &= " from T_EM_ENERGIE_GRUPPE " & vbCrLf
                                        strsql &= " left join T_EM_ENERGIE_GRUPPE_DEF On T_EM_ENERGIE_GRUPPE_DEF.ID = T_EM_ENERGIE_GRUPPE.GID" & vbCrLf
                                        strsql &= " left join T_EM_ENERGIE On T_EM_ENERGIE.ENT_ID = T_EM_ENERGIE_GRUPPE.ENT_ID " & vbCrLf
                                        strsql &= " left join T_EM_ZAEHLER On T_EM_ZAEHLER.ENERGIETRAEGER = T_EM_ENERGIE.ENT_ID " & vbCrLf
                                        strsql &= " left join T_EM_VERBRAUCH On T_EM_VERBRAUCH.ZAEHLER_ID = T_EM_ZAEHLER.ZAEHLER_ID" & vbCrLf
                                        strsql &= " left join  T_EM_EMISSION On T_EM_EMISSION.ENT_ID = T_EM_ENERGIE.ENT_ID " & vbCrLf
                                        strsql &= " left join T_EM_EMISSION_VERSORGER On T_EM_EMISSION.ENT_ID = T_EM_EMISSION_VERSORGER.ENT_ID And T_EM_EMISSION_VERSORGER.Versorger_ID = T_EM_ZAEHLER.VERSORGER_ID And T_EM_emission.JAHR = T_EM_EMISSION_VERSORGER.jahr " & vbCrLf
                                        ' The eid sits in the ON clause, so with -1 the join
                                        ' matches nothing and einheitenfaktor stays null. The -1
                                        ' path never reads it.
                                        strsql &= " left join t_em_energie_einheiten On T_EM_ENERGIE_EINHEITEN.ENT_ID = T_EM_ENERGIE.ENT_ID And T_EM_ENERGIE_EINHEITEN.EID = " & m_einheitenID & " " & vbCrLf
                                        strsql &= " where GID =" & m_gruppenID & "  And t_em_verbrauch.jahr >='" & m_startjahr & "' and t_em_verbrauch.jahr <='" & m_endjahr & "' and t_em_zaehler.zaehl_me_ja='J'" & vbCrLf
                                        ' Restricts the query to the current flag, J or N.
                                        strsql &= "and T_EM_ZAEHLER.ZAEHL_JA='" & den(u) & "'"
                                        strsql &= " and t_em_verbrauch.ebb_id in(" & m_EbbIDTyp.TrimEnd(CChar(",")) & ")" & vbCrLf
                                        If m_Berichtstyp = "G" Then
                                            strsql &= " and t_em_verbrauch.ebb_id in(" & m_EbbIDTyp.TrimEnd(CChar(",")) & ") " & vbCrLf
                                        End If
                                        ' Each query covers a single abbreviation, so all of its
                                        ' rows share the same kbez.
                                        strsql &= " and T_EM_ENERGIE_GRUPPE.kbez='" & drEnergietraeger("kbez") & "'"
                                        If m_einheitenID <> -1 Then
                                            strsql &= " and eid=" & m_einheitenID
                                        End If
                                        If m_Berichtstyp = "EBB-Typen" Then
                                            strsql &= "and t_em_verbrauch.ebb_id in (" & m_EbbIDTyp.TrimEnd(CChar(",")) & ")"
                                        ElseIf m_Berichtstyp = "EBB" Then
                                            strsql &= "and t_em_verbrauch.ebb_id in (" & m_ebbids.TrimEnd(CChar(",")) & ")"
                                        End If
                                        strsql &= "  order by t_em_verbrauch.jahr,zaehl_ja" & vbCrLf

                                        Dim tblVerbrauch As DataTable = m_ds.RunQuery(strsql)

                                        If tblVerbrauch.Rows.Count > 0 Then
                                            Dim yearsum As Double = 0.0
                                            Dim ColSum As Double = 0.0
                                            Dim tsum As Double = 0.0
                                            Dim letzteJahr As String = ""
                                            Dim letzteemissionsjahr As String = ""
                                            Dim letzteGruppe As String = ""
                                            Dim gesamtverbrauch As Double = 0.0

                                            ' Rows are ordered by year, and only rows whose
                                            ' emission year matches the consumption year are
                                            ' counted.
                                            For Each dr As DataRow In tblVerbrauch.Rows
                                                'Prüfung, ob vorhergehendes Verbrauchsjahr mit DemsEmissionsjahr übereinstimmt, bzw. ob überhaupt eines vorhanden ist
                                                If Not IsDBNull(dr("emissionsjahr")) AndAlso dr("verbrauchsjahr") = dr("emissionsjahr") Then

                                                    ' The first counted row of an abbreviation adds it
                                                    ' to the Energieträger sheet. Without a unit
                                                    ' selection the unit comes from the tariffs of the
                                                    ' group's carriers; with one, from the carrier of
                                                    ' this row. An empty text is stored when nothing is
                                                    ' found.
                                                    If Not dicKbezLaufendeNummer.ContainsKey(drEnergietraeger("kbez")) Then
                                                        data3.SetValue(kbezHash(drEnergietraeger("kbez")), zeile, 1)
                                                        data3.SetValue(drEnergietraeger("kbez"), zeile, 2)
                                                        Dim meVergleich As String = ""
                                                        If m_einheitenID = -1 Then
                                                            ' Collects the distinct non-null tariff comparison
                                                            ' units of all carriers with this abbreviation and
                                                            ' takes the first one.
                                                            Dim strsqlvergleich As String = "select me_vergleich from t_em_tarif where tarif_id in (select tarif_id from t_em_zaehler where energietraeger in (select ent_id from t_em_energie_gruppe where gid=" & dr("gid") & " and kbez='" & drEnergietraeger("kbez") & "')) and me_vergleich is not null group by me_vergleich"
                                                            Dim rVergleich As DataRow = m_ds.GetFirstRow(strsqlvergleich)
                                                            If Not rVergleich Is Nothing Then
                                                                meVergleich = rVergleich("me_vergleich").ToString
                                                            End If
                                                        Else
                                                            ' Uses the carrier of the current row, so with
                                                            ' several carriers per abbreviation the unit comes
                                                            ' from the first counted row.
                                                            Dim strsql3 As String = "select einheit from t_em_energie_einheiten where eid=" & m_einheitenID & " and ent_id = " & dr("ent_id")
                                                            Dim rEinheit As DataRow = m_ds.GetFirstRow(strsql3)
                                                            If Not rEinheit Is Nothing Then
                                                                meVergleich = rEinheit("einheit").ToString
                                                            End If
                                                        End If
                                                        data3.SetValue(meVergleich, zeile, 3)
                                                        dicKbezLaufendeNummer.Add(drEnergietraeger("kbez"), meVergleich)
                                                        zeile += 1
                                                    End If
                                                    ' Unit (column 3) and JA/NEIN (column 6) are filled
                                                    ' only when at least one row passes the year match.
                                                    data1.SetValue(dicKbezLaufendeNummer(dr("kbez")), SpalteEnergietraeger, 3)
                                                    If Berichtstyp = "G" Then
                                                        data2.SetValue(dicKbezLaufendeNummer(dr("kbez")), SpalteEnergietraeger, 3)
                                                    End If
                                                    If den(u) = "J" Then
                                                        data1.SetValue("JA", SpalteEnergietraeger, 6)
                                                        If Berichtstyp = "G" Then
                                                            data2.SetValue("JA", SpalteEnergietraeger, 6)
                                                        End If
                                                    ElseIf den(u) = "N" Then
                                                        data1.SetValue("NEIN", SpalteEnergietraeger, 6)
                                                        If Berichtstyp = "G" Then
                                                            data2.SetValue("NEIN", SpalteEnergietraeger, 6)
                                                        End If
                                                    End If

                                                    ' AndAlso binds tighter than OrElse. The condition
                                                    ' therefore flushes when the year changes or when
                                                    ' the abbreviation changes, each only after a first
                                                    ' row has set the tracking value.
                                                    If letzteJahr <> String.Empty AndAlso letzteJahr <> dr("verbrauchsjahr") OrElse letzteGruppe <> String.Empty AndAlso letzteGruppe <> dr("kbez") Then
                                                        'Dann vorhergehendes Jahr schreiben.
                                                        OSpaltenindexEnergietraeger = GetColumnNumberEnergietraeger(letzteJahr)

                                                        ' Same layout as the other branch: consumption, cost
                                                        ' and emissions from the year's start column on.
                                                        data1.SetValue(yearsum, SpalteEnergietraeger, OSpaltenindexEnergietraeger)
                                                        data1.SetValue(ColSum, SpalteEnergietraeger, OSpaltenindexEnergietraeger + 1)
                                                        If Not IsDBNull(dr("emissionsjahr")) AndAlso letzteJahr = letzteemissionsjahr Then
                                                            data1.SetValue(tsum, SpalteEnergietraeger, OSpaltenindexEnergietraeger + 2)
                                                        End If
                                                        gesamtverbrauch = 0.0
                                                        yearsum = 0.0
                                                        ColSum = 0.0
                                                        tsum = 0.0
                                                    End If
                                                    Dim faVerbrauchErstesJanuarJahr As Double = 0.0
                                                    Dim haVerbrauchErstesJanuarJahr As Double = 0.0
                                                    ' The column is looked up for the current row's
                                                    ' year, so the reference values below go to that
                                                    ' year.
                                                    OSpaltenindexEnergietraeger = GetColumnNumberEnergietraeger(dr("verbrauchsjahr"))
                                                    ' Reference values are fetched once per row and year
                                                    ' column. The two remembered positions prevent
                                                    ' another call for further rows of the same year, so
                                                    ' areas are not counted twice. The first counted row
                                                    ' always triggers a call, because rows start at 3
                                                    ' and the remembered row starts at 0.
                                                    If Berichtstyp = "G" AndAlso den(u) = "J" Then
                                                        'Bezugsgroessen, wenn Berichtstyp = Gebaeudepool, damit bestimmte Flächen nicht doppelt berechnet werden
                                                        If letztesjahrSpalteBezugsgroessen <> SpalteEnergietraeger OrElse letztesJahrAuswertespalte <> OSpaltenindexEnergietraeger Then
                                                            ' Unlike the carrier branch, the carrier ID argument
                                                            ' is 0 and the abbreviation is passed instead.
                                                            getBezugsgroessen(m_EbbIDTyp, faVerbrauchErstesJanuarJahr, haVerbrauchErstesJanuarJahr, dr("verbrauchsjahr"), 0, drEnergietraeger("kbez"), m_gruppenID)
                                                            data2.SetValue(faVerbrauchErstesJanuarJahr, SpalteEnergietraeger, OSpaltenindexEnergietraeger)
                                                            data2.SetValue(haVerbrauchErstesJanuarJahr, SpalteEnergietraeger, OSpaltenindexEnergietraeger + 1)
                                                            letztesjahrSpalteBezugsgroessen = SpalteEnergietraeger
                                                            letztesJahrAuswertespalte = OSpaltenindexEnergietraeger
                                                        End If
                                                    End If
                                                    'gmeh aufaddieren

                                                    If m_einheitenID = -1 Then
                                                        ' gesamtverbrauch is reset together with the other
                                                        ' sums at each flush, so yearsum always equals the
                                                        ' running total of the current year.
                                                        gesamtverbrauch += dr("summe")
                                                    Else
                                                        gesamtverbrauch += dr("summe") / dr("heizwert") * dr("einheitenfaktor")
                                                    End If

                                                    yearsum = gesamtverbrauch

                                                    'Letztes Verbrauchsjahr belegen
                                                    letzteJahr = dr("verbrauchsjahr")
                                                    ColSum += dr("gmko")
                                                    ' Emissions again use the raw summe: summe 40000
                                                    ' with tfaktor 250 adds 10.
                                                    If Not IsDBNull(dr("tfaktor")) Then
                                                        tsum += dr("summe") * dr("tfaktor") / 1000000
                                                    End If
                                                    If Not IsDBNull(dr("emissionsjahr")) Then
                                                        ' A counted row always has a matching emission year
                                                        ' here, so this records the same year as letzteJahr.
                                                        letzteemissionsjahr = dr("emissionsjahr")

                                                    End If
                                                    letzteGruppe = dr("kbez")
                                                End If
                                            Next

                                            ' This point is reached only when the query returned
                                            ' rows; the last year's consumption and cost are
                                            ' written without a check on the column.
                                            OSpaltenindexEnergietraeger = GetColumnNumberEnergietraeger(letzteJahr)
                                            data1.SetValue(yearsum, SpalteEnergietraeger, OSpaltenindexEnergietraeger)

                                            data1.SetValue(ColSum, SpalteEnergietraeger, OSpaltenindexEnergietraeger + 1)

                                            Dim total1 As Double = 0.0
                                            Dim total As Double = 0.0
                                            If Berichtstyp = "G" AndAlso den(u) = "J" Then


                                                ' The reference values for the last year are
                                                ' requested again and written to the same cells the
                                                ' loop already filled for that year.
                                                OSpaltenindexEnergietraeger = GetColumnNumberEnergietraeger(letzteJahr)
                                                getBezugsgroessen(m_EbbIDTyp, total1, total, letzteJahr, 0, drEnergietraeger("kbez"), m_gruppenID)
                                                data2.SetValue(total1, SpalteEnergietraeger, OSpaltenindexEnergietraeger)
                                                data2.SetValue(total, SpalteEnergietraeger, OSpaltenindexEnergietraeger + 1)

                                            End If
                                            ' The emission total for the last year is written to
                                            ' its third column when an emission year was recorded
                                            ' for it.
                                            If letzteJahr = letzteemissionsjahr Then
                                                data1.SetValue(tsum, SpalteEnergietraeger, OSpaltenindexEnergietraeger + 2)
                                            End If
                                        ElseIf Berichtstyp = "G" Then
                                            ' For "G", a type and flag with no consumption rows at
                                            ' all is marked NEIN in Grunddaten_BRI only;
                                            ' Grunddaten keeps its template value.
                                            data2.SetValue("NEIN", SpalteEnergietraeger, 6)
                                        End If
                                    End If
                                    ' The row advances for every flag, with or without data: row =
                                    ' 3 + (type index × abbreviations + abbreviation index) × 2 +
                                    ' flag index. Example: with 4 abbreviations, the N row of the
                                    ' third abbreviation of the second type is 3 + (4 + 2) × 2 + 1
                                    ' = 16.
                                    SpalteEnergietraeger += 1
                                Next

                            Next

                        Next

                        ' The unit name header is written only when a unit is selected.
                        If m_einheitenID <> -1 Then
                            data1.SetValue(m_Einheitenname, 1, 2)

                            If m_Berichtstyp = "G" Then
                                data2.SetValue(m_Einheitenname, 1, 2)

                            End If
                        End If
                        data1.SetValue(m_Emissionsname, 1, 3)
                        If Berichtstyp = "G" Then
                            data2.SetValue(m_Emissionsname, 1, 3)

                        End If
                        ' WSheet is Grunddaten again at this point, because it was selected before
                        ' the loop.
                        WSheet.Range("A1:CZ" & tbltyp.Rows.Count * 100 + 10 & "").Value2 = data1
                        If Berichtstyp = "G" Then
                            WSheet = aExcelApp.Worksheets("Grunddaten_BRI")
                            WSheet.Select()
                            WSheet.Range("A1:CZ" & tbltyp.Rows.Count * 100 + 10 & "").Value2 = data2
                        End If

                        WSheet = aExcelApp.Worksheets("Energieträger")
                        WSheet.Select()

                        ' Headers are written after the loop, into row 1, which the loop never
                        ' touches because the abbreviation rows start at 2.
                        data3.SetValue("Gruppenname", 1, 1)
                        data3.SetValue("Abkürzung", 1, 2)
                        data3.SetValue("Einheit(Tarifmodell)", 1, 3)
                        data3.SetValue("Einheit(Energieträger)", 1, 4)
                        WSheet.Range("A1:AZ100").Value2 = data3

                    End If

                    ' WSheet is the Energieträger sheet in both branches here, so the header band
                    ' A1:AF1 and the cells addressed through OZelle belong to that sheet.
                    OZelle = WSheet.Range("A1:AF1")

                    OZelle.Select()
                    ' Gives the header band its height, grey fill and bold font before
                    ' FReport.blattformatierung applies the common sheet formatting.
                    OZelle.RowHeight = 23.25
                    OZelle.Interior.ColorIndex = 15
                    OZelle.Font.Bold = True
                    OZelle(1, 1).select()
                    FReport.blattformatierung(WSheet, OZelle)

                    ' Selects row 3 in the column after two per year, relative to A1. Example: 3
                    ' years in dicJahrhSpalte give column 7, cell G3.
                    OZelle(OZeilenindex, (dicJahrhSpalte.Count * 2) + 1).select()

                    ' A1 of the Energieträger sheet receives the group name and replaces the
                    ' header written there; when no group row is found, A1 is cleared.
                    Dim strsqlx As String = "select name from t_em_energie_gruppe_def where id=" & m_gruppenID
                    Dim dRowx As DataRow = m_ds.GetFirstRow(strsqlx)
                    If Not dRowx Is Nothing Then
                        OZelle(1, 1) = dRowx("name")
                    Else
                        OZelle(1, 1) = ""
                    End If

                    ' Lists the report's scope on the overview sheet from row 7: all group-level
                    ' types for "G", the selected EBB names in alphabetical order for "EBB", and
                    ' the selected type names for "EBB-Typen".
                    Dim Schleifenzeile As Integer = 7
                    WSheet = aExcelApp.Worksheets("Poolübersicht")
                    WSheet.Select()
                    If m_Berichtstyp = "G" Then
                        For Each drTyp As DataRow In dsEbb.Rows
                            FReport.WriteToExcelzelle(WSheet, OZelle, "A" & Schleifenzeile, drTyp("typgruppe"))

                            Schleifenzeile += 1
                        Next
                    ElseIf m_Berichtstyp = "EBB" Then
                        Dim strsql As String = "select bezeichnung from t_em_ebb where ebb_id in (" & m_ebbids.TrimEnd(CChar(",")) & ") order by bezeichnung"
                        Dim tbl = m_ds.RunQuery(strsql)
                        For Each dr As DataRow In tbl.Rows

                            FReport.WriteToExcelzelle(WSheet, OZelle, "A" & Schleifenzeile, dr("bezeichnung"))

                            Schleifenzeile += 1
                        Next
                    ElseIf m_Berichtstyp = "EBB-Typen" Then
                        ' Uses the raw TypIDs passed in, not the group-mapped m_TypIDsList, so the
                        ' selected subtypes are listed by their own names.
                        Dim strsql As String = "select typbezeichnung from t_em_ebbtyp where typ_id in (" & m_TypIDs.TrimEnd(CChar(",")) & ")"
                        Dim tbl = m_ds.RunQuery(strsql)
                        For Each dr As DataRow In tbl.Rows

                            FReport.WriteToExcelzelle(WSheet, OZelle, "A" & Schleifenzeile, dr("typbezeichnung"))

                            Schleifenzeile += 1
                        Next
                    End If


                    ' Column widths adjust to the filled overview before FormatierungGebaeudepool
                    ' applies the report-specific formatting.
                    WSheet.Columns("A:CZ").EntireColumn.Autofit()

                    FormatierungGebaeudepool(aExcelApp, WSheet, OZelle, Berichtstyp)

                    ' The template formulas recalculate with the filled data.
                    aExcelApp.Calculation = Microsoft.Office.Interop.Excel.XlCalculation.xlCalculationAutomatic
                    ' After calculation is switched on, the data sheets are hidden (Visible 0),
                    ' which leaves the overview as the visible, selected sheet.
                    If m_Berichtstyp = "G" Then
                        WSheet = aExcelApp.Worksheets("Grunddaten_BRI")
                        WSheet.Select()
                        WSheet.Visible = 0
                    End If

                    WSheet = aExcelApp.Worksheets("Grunddaten")
                    WSheet.Select()
                    WSheet.Visible = 0
                    WSheet = aExcelApp.Worksheets("Energieträger")
                    WSheet.Select()
                    WSheet.Visible = 0
                    WSheet = aExcelApp.Worksheets("Poolübersicht")
                    WSheet.Select()
                    ' The progress form stays on screen showing the completion text.
                    FReport.WriteToProgressbar(FProgress, "", "Bericht fertigestellt")
                End If
            End If

        Catch ex As Exception
            ' Any failure, including a rejected ID list, ends the report with a message; the
            ' opened workbook keeps whatever had been written before.
            MsgBox("Fehler beim Export:" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Prüft, ob eine kommagetrennte Liste nur ganzzahlige IDs enthält
    ''' </summary>
    Private Shared Function IstIdListe(ByVal ids As String) As Boolean
        ' A missing or empty list is accepted; cmdReportGebaeudepool skips the type mapping when
        ' TypIDs is empty.
        If String.IsNullOrEmpty(ids) Then Return True
        For Each teil As String In ids.Split(","c)
            Dim wert As Long
            ' Blank parts are allowed, so trailing or doubled commas pass; every other part must
            ' parse as a Long after trimming. Example: "12, 7," passes, while "12;7" and "7a"
            ' fail. Long.TryParse also accepts a leading sign, so "-3" passes.
            If teil.Trim() <> String.Empty AndAlso Not Long.TryParse(teil.Trim(), wert) Then Return False
        Next
        Return True
    End Function

End Class
