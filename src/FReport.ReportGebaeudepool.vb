Imports System.Globalization
Imports System.IO
Imports Microsoft.Office.Interop

Partial Public Class FReport
    Inherits Form

    ''' <summary>
    ''' Builds a per-year Excel report of meter consumption for the selected EBBs. Both buttons
    ''' share it, and the clicked button's caption picks the template and the mode, "K" or "G". The
    ''' rows of one large query are walked in its sort order. Each EBB within a block of equal group
    ''' type, en_art and witterung becomes one sheet row. A block ends with a "K" subtotal row, and
    ''' a change of energy type also writes a "G" total row through SchreibenGesamtsumme. Each year
    ''' goes to the worksheet named after it.
    ''' </summary>
    Private Sub cmdReportGebaudepool_Click(sender As Object, e As EventArgs) Handles cmdReportGebaudepool.Click, cmdKnotenReport.Click
        ' The culture at entry is kept so the Finally block can put it back, even when Excel or a
        ' query throws after the switch to en-US further down.
        Dim tUrspruenglicheKultur As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Try
            Dim tEbbFlaechenIDList As String = ""
            Dim tKnotenreportOderGebäudepool As String = ""
            ' The mode comes from the caption text, read through late binding on sender. A caption
            ' other than these two leaves the mode empty and writes no trace entry. No template
            ' path is built for it, so once the date check passes the run ends with the "Keine
            ' Vorlage vorhanden!" message.
            If sender.text = "Knotenreport" Then
                tKnotenreportOderGebäudepool = "K"
                ' The trace entry takes the session's "UID", with 0 as the default, and names the
                ' report kind that was requested.
                TORTERIO.BLL.Trace.WriteLog(m_datasource, TORTERIO.SessionService.Get("UID", 0), "RKV-View", "Energiemanagement", "Report Show", "Knotenreport", String.Empty, True)
            ElseIf sender.text = "Report Gebäudepool" Then
                tKnotenreportOderGebäudepool = "G"
                TORTERIO.BLL.Trace.WriteLog(m_datasource, TORTERIO.SessionService.Get("UID", 0), "RKV-View", "Energiemanagement", "Report Show", "Gebäudepool", String.Empty, True)
            End If
            ' Both fields are shared with other handlers of the form and are rebuilt from scratch
            ' here, so an earlier click's values never reach this report.
            m_EbbID = ""
            m_EbbTypID = ""
            ' Collects each distinct ebb_id met while the consumption rows are walked.
            Dim tAuflistungEbbIDList As New List(Of Integer)
            ' When checkStartEnddatum rejects the years, the method ends without any further
            ' message from here, and the culture has not been changed yet.
            If checkStartEnddatum(tbStartjahr.Text, tbendjahr.Text) Then
                ' Selected types take priority. Their keys are joined, so keys 3 and 8 give "3,8",
                ' and SetEbbID works from that list; the trailing commas of whatever it leaves in
                ' m_EbbID are trimmed.
                If m_ebbTypIDs.Count > 0 Then
                    For Each tTypId As String In m_ebbTypIDs.Keys
                        m_EbbTypID &= tTypId & ","
                    Next
                    If m_EbbTypID IsNot Nothing Then
                        m_EbbTypID = m_EbbTypID.TrimEnd(",")
                    End If
                    SetEbbID(m_EbbTypID)
                    If m_EbbID IsNot Nothing Then
                        m_EbbID = m_EbbID.TrimEnd(",")
                    End If
                End If
                ' VB treats Nothing as the empty string when it compares strings, so this trim
                ' runs only for a non-empty list. The String argument of TrimEnd converts to the
                ' single character ",".
                If m_EbbID <> Nothing Then
                    m_EbbID = m_EbbID.TrimEnd(",")
                End If
                ' Only the "K" mode falls back to the directly selected EBBs, and only when the
                ' type selection produced no EBB. In "G" mode an empty m_EbbID stays empty, and
                ' the report covers every EBB in the year range.
                If m_EbbID = String.Empty AndAlso m_ebbIDs.Count > 0 AndAlso tKnotenreportOderGebäudepool = "K" Then
                    ' Each selected key is appended with a comma; keys 12 and 40 give "12,40,"
                    ' before the trim further down.
                    For Each tEbbid In m_ebbIDs
                        m_EbbID &= tEbbid.Key & ","
                        ' For each directly selected EBB its type is read. m_EbbTypID is
                        ' overwritten, not appended, so after the loop it holds the typ_id of the
                        ' last EBB whose type is not a key of m_ebbTypIDs. It keeps its earlier
                        ' value when there is no such EBB.
                        Dim tEbbTypQuery As String = "select t_em_ebb.typ_id,T_EM_EBBTYP.TYPBEZEICHNUNG from t_em_ebb inner join T_EM_EBBTYP on T_EM_EBBTYP.TYP_ID = T_EM_EBB.TYP_ID where ebb_id=" & tEbbid.Key
                        Dim tEbbTypDatenT As DataTable = m_datasource.RunQuery(tEbbTypQuery)
                        If tEbbTypDatenT.Rows.Count > 0 Then
                            If m_ebbTypIDs.ContainsKey(tEbbTypDatenT.Rows(0).Item("typ_id")) = False Then
                                m_EbbTypID = tEbbTypDatenT.Rows(0).Item("typ_id")
                            End If
                        End If
                    Next
                End If
                ' The finished list is also kept in m_AuflistungEbbID for other members of the
                ' form.
                m_EbbID = m_EbbID.TrimEnd(",")
                m_AuflistungEbbID = m_EbbID

                ' The progress window gets its range and messages once the template is open; the
                ' bar advances one step per consumption row.
                Dim tFormProgressbar As New FProgress
                tFormProgressbar.Show()
                Dim tAlllistungEbbIDList As String = ""

                Dim tüberp As New Ueberpruefung()

                ' With no EBB selected the report covers all EBBs, so the full list from
                ' GetAllEbbIDs is kept for the area query at the end of a "G" report.
                If m_EbbID = String.Empty Then
                    tAlllistungEbbIDList = GetAllEbbIDs(m_datasource)
                Else
                    tAlllistungEbbIDList = m_EbbID
                End If

                ' Only AusgabeFehlermeldungen reads these two lists, at the end. Clearing them
                ' here keeps entries from an earlier run out of this run's messages.
                m_listTM2.Clear()
                m_ListEbbID.Clear()
                ' GETHGT fills these four dictionaries, keyed by typgruppe. At a year change,
                ' tGesamtGebWert and tHgtIstJahr are checked for the current row's typgruppe
                ' before a total is written, and all four are cleared when the next year's sheet
                ' starts.
                Dim tHgtBasisJahr As New Dictionary(Of String, Double)
                Dim tHgtIstJahr As New Dictionary(Of String, Double)
                Dim tGesamtGeb As New Dictionary(Of String, Double)
                Dim tGesamtGebWert As New Dictionary(Of String, Double)
                ' Becomes True once the base-year amounts of the current EBB are computed. It
                ' drops back to False only when ebb_id differs between two consecutive rows, so
                ' consecutive rows of one EBB reuse the first result, even across a year change.
                Dim tSummeHeizwertBasisJahr As Boolean = False
                ' Both map a key of type id, en_art and witterung joined by "_", for example
                ' "7_W_False", to the sheet row of a subtotal or total in the base year. They are
                ' passed to SchreibenGesamtsumme with each "K" or "G" row.
                Dim tDicKnotenBasisjahr As New Dictionary(Of String, String)
                Dim tDicKnotenIstjahr As New Dictionary(Of String, String)
                Dim tAnzahlZeilen As Integer = 1
                Dim tQueryAlleVerbrauchsdaten As String
                ' One row per consumption record of every counted meter (zaehl_ja = 'J'), with its
                ' EBB, type, type group, energy carrier, supplier and reference fields. The inner
                ' joins leave out meters without a supplier or an EBB type.
                tQueryAlleVerbrauchsdaten = "select t_em_ebbtyp.typ_id,t_em_ebbtyp.typgruppe,zae.ebb_id,t_em_ebb.bezeichnung,zae.zaehler_nr,zae.zaehler_id, t_em_energie.name, t_em_energie.en_art,vb.zeit_von,vb.zeit_bis,vb.gmeh,vb.gmko,vb.jahr,versorg.GasHeizwertVerbrauchsAnpassungsfaktor,t_em_ebb.adrhg as ort,zae.zaehler_name " & vbNewLine
                tQueryAlleVerbrauchsdaten &= ",zae.zaehl_ja as Zaehler_EKZ, zae.zaehl_me_ja as Zaehler_Mengenermittlung, wetterabhaengig as witterung , t_em_ebb.typ_id,t_em_ebbtyp.typbezeichnung as typbez,fo_vergleich,mengeneinheit,co2,zae.energietraeger,versorg.versorger_id,t_em_energie.name as energietraegername,t_em_energie.kurzbez as energietraegernamekurz,t_em_energie.ent_id,zae.sortierung " & vbNewLine
                tQueryAlleVerbrauchsdaten &= " from t_em_zaehler zae left join t_em_ebb on zae.ebb_id = t_em_ebb.ebb_id " & vbNewLine
                tQueryAlleVerbrauchsdaten &= " left join t_em_energie on zae.energietraeger = t_em_energie.ent_id " & vbNewLine
                tQueryAlleVerbrauchsdaten &= " left join t_em_verbrauch vb on vb.zaehler_id = zae.zaehler_id and vb.ebb_id = t_em_ebb.ebb_id " & vbNewLine
                tQueryAlleVerbrauchsdaten &= " inner join t_em_versorger versorg on versorg.versorger_id = zae.versorger_id " & vbNewLine
                tQueryAlleVerbrauchsdaten &= " inner join t_em_ebbtyp on t_em_ebb.typ_id = t_em_ebbtyp.typ_id left join t_em_tarif on vb.tarif_id = t_em_tarif.tarif_id " & vbNewLine
                ' Without a selection only the years from start to end are read. With a selection
                ' the base year from tbhgtbasis is read as well, even outside the range, and its
                ' rows then get a worksheet of their own.
                If m_EbbID = Nothing OrElse m_EbbID.ToString = String.Empty Then
                    tQueryAlleVerbrauchsdaten &= " where zae.zaehl_ja = 'J' and  vb.jahr >= '" & tbStartjahr.Text & "' and vb.jahr <= '" & tbendjahr.Text & "'" & vbNewLine
                Else
                    tQueryAlleVerbrauchsdaten &= " where zae.zaehl_ja = 'J' and  zae.ebb_id in (" & m_EbbID & ")" & _
                        "    and (vb.jahr >= '" & tbStartjahr.Text & "' and vb.jahr <= '" & tbendjahr.Text & "' or vb.jahr='" & tbhgtbasis.Value.ToString & "')" & vbNewLine
                End If
                ' The loop depends on this order: year first, then en_art, witterung and type
                ' group, then EBB and meter. Each change detected below therefore closes a
                ' contiguous block, and all rows of one year arrive together for one worksheet.
                tQueryAlleVerbrauchsdaten &= "  order by jahr,t_em_energie.en_art,zae.wetterabhaengig,t_em_ebbtyp.typgruppe,zae.ebb_id, zae.zaehl_ja,zae.sortierung ,zeit_von,ent_id,zae.zaehler_id"
                Dim tAlleVerbrauchsdaten As DataTable = m_datasource.RunQuery(tQueryAlleVerbrauchsdaten)
                ' The sheet block is sized at the row count plus 200, so blank, subtotal and total
                ' lines fit next to the data rows. For example, 350 rows give the range A1:AZ550.
                tAnzahlZeilen = tAlleVerbrauchsdaten.Rows.Count + 200

                'Excel-Template-Datei(Vorlage) öffnen
                Dim tFileName As String = ""
                ' The template is chosen by mode. An empty mode leaves the path empty, File.Exists
                ' fails, and the "no template" message is shown instead.
                If tKnotenreportOderGebäudepool = "K" Then
                    tFileName = System.IO.Path.Combine(TORTERIO.PlugInLib.PlugInManager.AppDataPath, "Templates\EnergieReportVorlageKnotenreport.xlt")
                ElseIf tKnotenreportOderGebäudepool = "G" Then
                    tFileName = System.IO.Path.Combine(TORTERIO.PlugInLib.PlugInManager.AppDataPath, "Templates\EnergieReportVorlageGebaeudepool.xlt")
                End If
                If File.Exists(tFileName) Then
                    Dim aktuelleRegionseinstellung As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
                    ' The Excel calls and the number texts built below run under en-US, so the
                    ' decimal separator used for the column formats is ".". The culture is
                    ' restored after the report and again in Finally.
                    Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
                    ' Excel is started through late binding and made visible. Nothing in this
                    ' method closes it, so it stays open with whatever was written, even when an
                    ' error ends the report.
                    Dim eApplikation As Object = CreateObject("Excel.Application")
                    eApplikation.Visible = True
                    eApplikation.Workbooks.Open(tFileName)
                    ' Workbooks(1) is the template just opened, since it is the only workbook of
                    ' the new instance.
                    Dim eWorkbook As Object = eApplikation.Workbooks(1)
                    ' The template needs one worksheet named after each year that occurs in the
                    ' data. A missing name makes Worksheets throw, and the Catch shows the error
                    ' message.
                    Dim eSheetRange As Object = eApplikation.Worksheets(tbStartjahr.Text)
                    eSheetRange.Select()
                    Dim tSheetRangeAuchV As Object = eSheetRange.Range("A1")
                    ' The window stays minimized while the sheets are filled and is maximized just
                    ' before the sorting.
                    eApplikation.WindowState = Excel.XlWindowState.xlMinimized
                    ' Row and column counters index the 1-based two-dimensional array that Value2
                    ' returns, so column 1 is A. Row 1 is left to the header, and data start at
                    ' row 2.
                    Dim tNumberOfColumns As Integer = 1
                    Dim tNumberOfColumnsAfterType As Integer = 1
                    Dim tZeileAnfangErgebisTyp As Integer = tNumberOfColumns
                    Dim tSpalteAnfangErgebisTyp As Integer = tNumberOfColumnsAfterType
                    ' tVerbrauchsAnpassungsfaktor applies to the row's own year and
                    ' tVerbrauchsAnpassungsfaktor94 to the base-year block; both fall back to 1.
                    Dim tVerbrauchsAnpassungsfaktor As Double = 1
                    Dim tVerbrauchsAnpassungsfaktor94 As Double = 1
                    Dim tHochgerechnetAuflistungEbbID As String = ""
                    Dim tHochgerechnetAuflistungEbbID94 As String = ""
                    Dim tCO2ACTJAHR As Double = 0
                    ' Both lists are cleared at each new sheet row and passed to GETHGT together
                    ' with the row's group and year.
                    Dim tAuflistungEbbid As New List(Of Integer)
                    Dim tEbbListBasisjahr As New List(Of Integer)
                    ' Holds the current sheet row's values for the columns AN to AQ.
                    Dim tDicSumme As New Dictionary(Of String, Double)
                    Dim tDicGesummtsumme As New Dictionary(Of String, Double)
                    ' Accumulators for the "G" total rows. The last two letters of each key match
                    ' the column the row value goes to: AJ is column 36, AK is 37, and so on up to
                    ' AQ at 43. tGSumAL is never added to in this method and stays 0.
                    tDicGesummtsumme.Add("tGSumAJ", 0)
                    tDicGesummtsumme.Add("tGSumAK", 0)
                    tDicGesummtsumme.Add("tGSumAL", 0)
                    tDicGesummtsumme.Add("tGSumAM", 0)
                    tDicGesummtsumme.Add("tGSumAN", 0)
                    tDicGesummtsumme.Add("tGSumAO", 0)
                    tDicGesummtsumme.Add("tGSumAP", 0)
                    tDicGesummtsumme.Add("tGSumAQ", 0)

                    ' The same eight slots for the "K" subtotal rows; they are reset after each
                    ' subtotal has been written.
                    Dim tDicKsumme As New Dictionary(Of String, Double)
                    tDicKsumme.Add("tKsumAJ", 0)
                    tDicKsumme.Add("tKsumAK", 0)
                    tDicKsumme.Add("tKsumAL", 0)
                    tDicKsumme.Add("tKsumAM", 0)
                    tDicKsumme.Add("tKsumAN", 0)
                    tDicKsumme.Add("tKsumAO", 0)
                    tDicKsumme.Add("tKsumAP", 0)
                    tDicKsumme.Add("tKsumAQ", 0)
                    ' First row of the range summed by the next subtotal or total formula;
                    ' tEndeTypZeile marks the same for the formula built at a type change.
                    Dim tBeginnTypZeile As Integer = 0
                    Dim tEndeTypZeile As Integer = 0
                    Dim tOperationTypen As String = ""
                    Dim tOperationTypen_k As String = ""
                    Dim tSummeBruttoFläche As Double = 0
                    Dim tSummeNettoFläche As Double = 0
                    Dim tListLiegenschaftID As New List(Of Integer)

                    ' Columns A and B get the text format "@", so the type id and the type group
                    ' written there stay as entered.
                    tSheetRangeAuchV = eSheetRange.Columns("A:A")
                    tSheetRangeAuchV.NumberFormat = "@"
                    tSheetRangeAuchV = eSheetRange.Columns("B:B")
                    tSheetRangeAuchV.NumberFormat = "@"
                    ' Values of the sheet row being built. Every meter row of the same EBB in the
                    ' same block adds to them, so an EBB with two meter rows of gmko 100 and 50
                    ' ends up as one sheet row showing 150. They reset whenever a new sheet row
                    ' starts.
                    Dim tVerteilungFernwaermeHGT As Double = 0
                    Dim tVerteilungFernwaermeHGTNU As Double = 0
                    Dim tVerteilungFernwaermeHGTNU_tCO2QMBehaust As Double = 0
                    Dim tVerteilungFernwaermeHGTTWB As Double = 0
                    Dim tVerteilungFernwaermeHGTTWBTeiflast As Double = 0
                    Dim tVerteilungFernwaermeKwk As Double = 0
                    Dim tVerteilungFernwaermeKwkKWK_ToCo2 As Double = 0
                    Dim tVerteilungFernwaermeTWBRO As Double = 0
                    Dim tVerteilungFernwaermeKWB As Double = 0
                    Dim tvban As Double = 0
                    Dim tVan As Double = 0
                    Dim tVerteilungFernwaermeKWBNU As Double = 0
                    Dim tVerteilungFernwaermeKWBDP As Double = 0
                    Dim tVerteilungFernwaermeKWBHB As Double = 0
                    Dim tVerteilungFernwaermeKWBTeiflast As Double = 0
                    Dim tVerteilungFernwaermeKWBKWK As Double = 0
                    Dim tVerteilungFernwaermeKWKWK As Double = 0
                    Dim tVerteilungFernwaermeM2KWB As Double = 0
                    Dim tVerteilungFernwaermeM2KWBNU As Double = 0
                    ' tSumGmKonvertJahr, tSummenSummeJahr and tSummenSummeM2Typen hold the
                    ' base-year values of columns AJ, AK and AM for the current sheet row.
                    Dim tSumGmKonvertJahr As Double = 0
                    Dim tSummenSummeJahr As Double = 0
                    Dim tSummenSummeM2Typen As Double = 0
                    ' Totals for the "G" rows. Each row value is also added here, and they reset
                    ' when en_art or witterung changes.
                    Dim tSummeTWB As Double = 0
                    Dim tSummeTWBNU As Double = 0
                    Dim tSummeTWBDP As Double = 0
                    Dim tSummeTWBHB As Double = 0
                    Dim tSummeTWBTeiflast As Double = 0
                    Dim tSummeTWBKWK As Double = 0
                    Dim tSummeTWKWK As Double = 0
                    Dim tSummeTWBRO As Double = 0
                    Dim tSummeKWB As Double = 0
                    Dim tSummeVban As Double = 0
                    Dim tSummeV As Double = 0
                    Dim tSummeKWBNU As Double = 0
                    Dim tSummeKWBDP As Double = 0
                    Dim tSummeKWBHB As Double = 0
                    Dim tSummeKWBTeiflast As Double = 0
                    Dim tSummeKWBKWK As Double = 0
                    Dim tSummeKWKWK As Double = 0
                    Dim tSummeM2KWB As Double = 0
                    Dim tSummeM2KWBNU As Double = 0
                    Dim tSummeM2KWBDP As Double = 0
                    Dim tSummeCO2EMKWKWKWasser As Double = 0
                    Dim tSummeCO2EMEKZStrom As Double = 0
                    tDicGesummtsumme("tGSumAJ") = 0
                    tDicGesummtsumme("tGSumAK") = 0
                    tDicGesummtsumme("tGSumAL") = 0
                    tDicGesummtsumme("tGSumAM") = 0
                    tDicGesummtsumme("tGSumAN") = 0
                    tDicGesummtsumme("tGSumAO") = 0
                    tDicGesummtsumme("tGSumAP") = 0
                    tDicGesummtsumme("tGSumAQ") = 0
                    ' Subtotals for the "K" rows, marked by the suffix _k. Every row value is
                    ' added here as well, and they reset after each subtotal row.
                    Dim tSummeTWB_k As Double = 0
                    Dim tSummeTWBNU_k As Double = 0
                    Dim tSummeTWBDP_k As Double = 0
                    Dim tSummeTWBHB_k As Double = 0
                    Dim tSummeTWBTeiflast_k As Double = 0
                    Dim tSummeTWBKWK_k As Double = 0
                    Dim tSummeTWKWK_k As Double = 0
                    Dim tSummeTWBRO_k As Double = 0
                    Dim tSummeKWB_k As Double = 0
                    Dim tSummeVban_k As Double = 0
                    Dim tSummeV_k As Double = 0
                    Dim tSummeKWBNU_k As Double = 0
                    Dim tSummeKWBDP_k As Double = 0
                    Dim tSummeKWBHB_k As Double = 0
                    Dim tSummeKWBTeiflast_k As Double = 0
                    Dim tSummeKWBKWK_k As Double = 0
                    Dim tSummeKWKWK_k As Double = 0
                    Dim tSummeM2KWB_k As Double = 0
                    Dim tSummeM2KWBNU_k As Double = 0
                    Dim tSummeM2KWBDP_k As Double = 0
                    Dim tSummeCO2EMKWKWKWasser_k As Double = 0
                    Dim tSummeCO2EMEKZStrom_k As Double = 0
                    tDicKsumme("tKsumAJ") = 0
                    tDicKsumme("tKsumAK") = 0
                    tDicKsumme("tKsumAL") = 0
                    tDicKsumme("tKsumAM") = 0
                    tDicKsumme("tKsumAN") = 0
                    tDicKsumme("tKsumAO") = 0
                    tDicKsumme("tKsumAP") = 0
                    tDicKsumme("tKsumAQ") = 0
                    Dim tSummengasmantrag As Double = 0
                    Dim tSummeGesamtGeb As Double = 0
                    ' tSumTypZeile holds the group type id of the previous row. A value of 0 means
                    ' no row has been handled yet, which suppresses a subtotal on the first row.
                    Dim tSumTypZeile As Integer = 0
                    ' operationEnergie, tKeyEnergieArt and tWitterung hold the previous row's
                    ' typgruppe, en_art and witterung for the change tests.
                    Dim operationEnergie As String = ""
                    Dim tKeyEnergieArt As String = ""
                    Dim tWitterung As Boolean = False
                    Dim tBasisByType As New Dictionary(Of String, Integer)
                    ' Per-row HGT values: tSummeHGT and tSummeHgt1og103 belong to the row's year,
                    ' tSummeHgt103 to the base year.
                    Dim tSummeHGT As Double = 0
                    Dim tSummeHgt1og103 As Double = 0
                    Dim tSummeHgt103 As Double = 0
                    Dim tDictKnotenLeerzeichenUntersummeNacheinander As New Dictionary(Of String, String)
                    ' ebb_id of the previous row. A value of 0 marks the first row or the start of
                    ' a new energy type, and in both cases the per-EBB values below are added
                    ' again.
                    Dim tLetzteEbbID As Integer = 0
                    Dim tMengeSum As Double = 0
                    Dim tSumGmKonvert As Double = 0
                    ' Overwritten from the base-year HGT for each row before it is used as a
                    ' divisor or written.
                    Dim tBasisPotenzial As Double = 1
                    Dim tAuflistungTyp As Array = eSheetRange.UsedRange.Value2
                    ' The block from A1 to column AZ, as deep as the row count, is read into an
                    ' array. All cells are set in this array and written back in one call per
                    ' year. UeberschriftEBBGebaeudepool returns the array with its header part
                    ' filled.
                    tAuflistungTyp = eSheetRange.Range("A1:AZ" & tAnzahlZeilen & "").Value2
                    tAuflistungTyp = UeberschriftEBBGebaeudepool(tAuflistungTyp, tSpalteAnfangErgebisTyp, "Gebaeudepool") 'UeberschriftEBBGebaeudepool bedeutet die einzelne Überschriften werden nicht ausgegeben
                    Dim tSumEBB As Integer = 0
                    tFormProgressbar.ProgressBar1.Value = 0
                    ' The bar's maximum is the row count, and each row adds one.
                    tFormProgressbar.ProgressBar1.Maximum = tAlleVerbrauchsdaten.Rows.Count
                    tFormProgressbar.ProgressBar1.Minimum = 0
                    WriteToProgressbar(tFormProgressbar, "Gebäudereport von Jahr " & tbStartjahr.Text & " bis " & tbendjahr.Text, "")
                    WriteToProgressbar(tFormProgressbar, "", "Beginn der Auswertung")
                    Dim tSummeTag As Double = 0
                    Dim tSummeMenge94 As Double = 0

                    For Each VerbrauchsZeile As DataRow In tAlleVerbrauchsdaten.Rows
                        ' An EBB different from the previous row's needs its own base-year
                        ' amounts, so the flag is cleared and the base-year block runs again.
                        If tLetzteEbbID <> VerbrauchsZeile.Item("ebb_id") AndAlso tLetzteEbbID <> 0 Then
                            tSummeHeizwertBasisJahr = False
                        End If
                        WriteToZwischenablage("Zeile 5100  tAuflistungEbbIDList ")
                        ' The list holds each ebb_id once, however many meter rows it has.
                        If Not tAuflistungEbbIDList.Contains(VerbrauchsZeile.Item("Ebb_id")) Then
                            tAuflistungEbbIDList.Add(VerbrauchsZeile.Item("ebb_id"))
                            WriteToZwischenablage("Zeile 5103  tAuflistungEbbIDList" & tAuflistungEbbIDList.Count)
                        End If
                        tFormProgressbar.ProgressBar1.Value += 1
                        WriteToZwischenablage("Zeile 4933 " & VerbrauchsZeile.Item("jahr").ToString & " " & tSumEBB)
                        ' tSumEBB holds the year of the previous row, or 0 before the first row,
                        ' so the progress text is written once per new year.
                        If tSumEBB <> VerbrauchsZeile.Item("jahr") OrElse tSumEBB = 0 Then
                            WriteToProgressbar(tFormProgressbar, "", VerbrauchsZeile.Item("jahr") & " in Bearbeitung")
                        End If
                        ' The row's typ_id is mapped to the typ_id of the type whose
                        ' typbezeichnung equals this type's typgruppe. That group type id goes
                        ' into column A and decides when a "K" subtotal is due.
                        Dim tQueryTypgruppe As String = "select typ_id from t_em_ebbtyp where typbezeichnung in (select typgruppe from t_em_ebbtyp where typ_id = " & VerbrauchsZeile.Item("typ_id") & ")"
                        Dim tRows As DataRow = m_datasource.GetFirstRow(tQueryTypgruppe)
                        WriteToZwischenablage("Zeile 4966 " & tRows("typ_id") & " " & tSumTypZeile & " " & tKeyEnergieArt & " " & VerbrauchsZeile.Item("en_art").ToString & " " & tWitterung & " " & VerbrauchsZeile.Item("witterung").ToString & " " & tLetzteEbbID & " " & VerbrauchsZeile.Item("ebb_id"))

                        ' AndAlso binds tighter than OrElse. A subtotal is therefore written when
                        ' a previous row exists and the group type id, the en_art or a non-null
                        ' witterung differs from the previous row. A null witterung never counts
                        ' as a change by itself.
                        If tRows("typ_id") <> tSumTypZeile AndAlso tSumTypZeile <> 0 OrElse (tKeyEnergieArt <> VerbrauchsZeile.Item("en_art").ToString() AndAlso tSumTypZeile <> 0 OrElse Not IsDBNull(VerbrauchsZeile.Item("witterung")) AndAlso tWitterung <> VerbrauchsZeile.Item("witterung").ToString AndAlso tSumTypZeile <> 0) Then

                            ' One row is skipped as a gap, the subtotal goes on the next row, and
                            ' a further step moves past it.
                            tZeileAnfangErgebisTyp += 1
                            tSummengasmantrag = 0
                            ' The two sums over the GETHGT dictionaries are passed to the
                            ' subtotal.
                            For Each tSumBetrag As KeyValuePair(Of String, Double) In tHgtBasisJahr
                                tSummengasmantrag += tSumBetrag.Value
                            Next
                            tSummeGesamtGeb = 0
                            For Each tSumBetrag As KeyValuePair(Of String, Double) In tGesamtGeb
                                tSummeGesamtGeb += tSumBetrag.Value
                            Next

                            ' Worked example: with the block starting at row 2 and the counter now
                            ' at 6, the formula is "=+Sum(AQ2:AQ5)", which sums column 43 of the
                            ' data rows. The next block then starts counting from the subtotal
                            ' row.
                            tOperationTypen = "=+Sum(AQ" & tBeginnTypZeile & ":AQ" & (tZeileAnfangErgebisTyp - 1) & ")"
                            tOperationTypen_k = "=+Sum(AQ" & tBeginnTypZeile & ":AQ" & (tZeileAnfangErgebisTyp - 1) & ")"
                            tBeginnTypZeile = tZeileAnfangErgebisTyp
                            tEndeTypZeile = tZeileAnfangErgebisTyp

                            WriteToZwischenablage("Zeile 5142 tDicKnotenBasisjahr ")
                            ' For the base year the subtotal's row is recorded under its key.
                            ' ContainsKey keeps a second entry for the same key out.
                            If tSumEBB = tbhgtbasis.Value.ToString AndAlso Not tDicKnotenBasisjahr.ContainsKey(tSumTypZeile & "_" & tKeyEnergieArt & "_" & tWitterung) Then
                                tDicKnotenBasisjahr.Add(tSumTypZeile & "_" & tKeyEnergieArt & "_" & tWitterung, tZeileAnfangErgebisTyp)
                                WriteToZwischenablage("Zeile 5147 tDicKnotenBasisjahr " & tDicKnotenBasisjahr.Count)
                            End If
                            WriteToZwischenablage("zeile 5147")
                            ' The "K" subtotal row gets the _k accumulators, tDicKsumme and the
                            ' group type id of the block that just ended.
                            tAuflistungTyp = SchreibenGesamtsumme(tAuflistungTyp, tZeileAnfangErgebisTyp, tSumEBB, tKeyEnergieArt, tBasisPotenzial, tSummeHGT, tSummeTWB_k, tSummeTWBNU_k, tSummeTWBDP_k, tSummeTWBHB_k, tSummeTWBTeiflast_k, tSummeTWBKWK_k, tSummeTWKWK_k, tSummeTWBRO_k, tSummeKWB_k, tSummengasmantrag, tSummeV_k, tSummeKWBNU_k, tSummeKWBDP_k, tSummeKWBHB_k, tSummeKWBTeiflast_k, tSummeKWBKWK_k, tSummeKWKWK_k, tSummeM2KWB_k, tSummeM2KWBNU_k, tSummeM2KWBDP_k, tSummeCO2EMKWKWKWasser_k, tSummeCO2EMEKZStrom_k, tbhgtbasis.Text, tSumTypZeile, tSummeVban_k, tWitterung, tDicKsumme, "K", tOperationTypen_k, tDicKnotenBasisjahr)
                            tZeileAnfangErgebisTyp += 1

                            ' Every _k accumulator restarts at zero, so the next subtotal covers
                            ' only the block that follows.
                            tSummeTWB_k = 0
                            tSummeTWBNU_k = 0
                            tSummeTWBDP_k = 0
                            tSummeTWBHB_k = 0
                            tSummeTWBTeiflast_k = 0
                            tSummeTWBKWK_k = 0
                            tSummeTWKWK_k = 0
                            tSummeTWBRO_k = 0
                            tSummeKWB_k = 0
                            tSummeVban_k = 0
                            tSummeV_k = 0
                            tSummeKWBNU_k = 0
                            tSummeKWBDP_k = 0
                            tSummeKWBHB_k = 0
                            tSummeKWBTeiflast_k = 0
                            tSummeKWBKWK_k = 0
                            tSummeKWKWK_k = 0
                            tSummeM2KWB_k = 0
                            tSummeM2KWBNU_k = 0
                            tSummeM2KWBDP_k = 0
                            tSummeCO2EMKWKWKWasser_k = 0
                            tSummeCO2EMEKZStrom_k = 0
                            tDicKsumme("tKsumAJ") = 0
                            tDicKsumme("tKsumAK") = 0
                            tDicKsumme("tKsumAL") = 0
                            tDicKsumme("tKsumAM") = 0
                            tDicKsumme("tKsumAN") = 0
                            tDicKsumme("tKsumAO") = 0
                            tDicKsumme("tKsumAP") = 0
                            tDicKsumme("tKsumAQ") = 0
                        End If

                        WriteToZwischenablage("Zeile 5203 " & VerbrauchsZeile.Item("jahr").ToString & " " & tSumEBB.ToString)

                        ' A change of year closes the previous year's worksheet. The last total is
                        ' written, the array goes back to the sheet, and the next year's sheet is
                        ' opened with the row counter back at 2.
                        If tSumEBB <> VerbrauchsZeile.Item("jahr").ToString AndAlso tSumEBB <> 0 Then ' Summezeile am Ende der Ebb Auflistung
                            If tSumEBB = tbhgtbasis.Value.ToString Then
                                ' Records the row under "1000_" plus en_art and witterung; 1000 is
                                ' the same fixed value the total rows receive in place of a type
                                ' id.
                                tDicKnotenIstjahr.Add(1000 & "_" & tKeyEnergieArt & "_" & tWitterung, tZeileAnfangErgebisTyp)
                            End If
                            WriteToZwischenablage("Zeile 5208 " & VerbrauchsZeile.Item("jahr").ToString & " " & tSumEBB.ToString)
                            tZeileAnfangErgebisTyp += 1
                            ' The total is written only when GETHGT has produced entries for the
                            ' current row's typgruppe in both dictionaries.
                            If tGesamtGebWert.ContainsKey(VerbrauchsZeile.Item("typgruppe")) AndAlso tHgtIstJahr.ContainsKey(VerbrauchsZeile.Item("typgruppe")) Then
                                tAuflistungTyp = SchreibenGesamtsumme(tAuflistungTyp, tZeileAnfangErgebisTyp, tSumEBB, tKeyEnergieArt, tBasisPotenzial, tSummeHGT, tSummeTWB, tSummeTWBNU, tSummeTWBDP, tSummeTWBHB, tSummeTWBTeiflast, tSummeTWBKWK, tSummeTWKWK, tSummeTWBRO, tSummeKWB, tSummengasmantrag, tSummeV, tSummeKWBNU, tSummeKWBDP, tSummeKWBHB, tSummeKWBTeiflast, tSummeKWBKWK, tSummeKWKWK, tSummeM2KWB, tSummeM2KWBNU, tSummeM2KWBDP, tSummeCO2EMKWKWKWasser, tSummeCO2EMEKZStrom, tbhgtbasis.Text, 1000, tSummeVban, tWitterung, tDicGesummtsumme, "G", tOperationTypen, tDicKnotenIstjahr)
                            End If

                            ' Under en-US this gives the format "0.00" for columns G, J, M and Z.
                            ' These columns hold the CO2 values and the base-year CO2 factor.
                            eSheetRange.Columns("G:G").NumberFormat = "0" & NumberFormatInfo.CurrentInfo.NumberDecimalSeparator & "00"
                            eSheetRange.Columns("J:J").NumberFormat = "0" & NumberFormatInfo.CurrentInfo.NumberDecimalSeparator & "00"
                            eSheetRange.Columns("M:M").NumberFormat = "0" & NumberFormatInfo.CurrentInfo.NumberDecimalSeparator & "00"
                            eSheetRange.Columns("Z:Z").NumberFormat = "0" & NumberFormatInfo.CurrentInfo.NumberDecimalSeparator & "00"
                            ' The finished year's array is written back in one call, and the four
                            ' GETHGT dictionaries are cleared so the next year starts empty.
                            eSheetRange.Range("A1:AZ" & tAnzahlZeilen & "").Value = tAuflistungTyp
                            eSheetRange.Columns("A:AZ").EntireColumn.AutoFit()
                            tHgtBasisJahr.Clear()
                            tGesamtGeb.Clear()
                            tGesamtGebWert.Clear()
                            tHgtIstJahr.Clear()
                            ' The sheet named after the new year is opened, and its block is read
                            ' into the array with its header as for the first sheet.
                            ' tNumberOfColumns + 1 puts the first data row at 2.
                            eSheetRange = eApplikation.Worksheets(VerbrauchsZeile.Item("jahr").ToString)
                            eSheetRange.Select()
                            tZeileAnfangErgebisTyp = tNumberOfColumns + 1
                            tSpalteAnfangErgebisTyp = tNumberOfColumnsAfterType
                            tAuflistungTyp = eSheetRange.UsedRange.Value2
                            tAuflistungTyp = eSheetRange.Range("A1:AZ" & tAnzahlZeilen & "").Value2
                            tAuflistungTyp = UeberschriftEBBGebaeudepool(tAuflistungTyp, tSpalteAnfangErgebisTyp, "Gebaeudepool")
                        End If

                        ' The current year is kept in tSumEBB for the next row's change test, and
                        ' that year's sheet is selected on every row.
                        tSumEBB = VerbrauchsZeile.Item("jahr").ToString
                        eSheetRange = eApplikation.Worksheets(VerbrauchsZeile.Item("jahr").ToString)
                        eSheetRange.Select()

                        WriteToZwischenablage("Zeile 5054 " & VerbrauchsZeile.Item("typgruppe").ToString & " / " & VerbrauchsZeile.Item("en_art").ToString & " / " & tKeyEnergieArt & " / " & VerbrauchsZeile.Item("witterung").ToString & " / " & tWitterung.ToString)
                        ' A new sheet row starts when the type group, the en_art, a non-null
                        ' witterung or the EBB differs from the previous row. The EBB lists passed
                        ' to GETHGT are cleared for the new row.
                        If VerbrauchsZeile.Item("typgruppe") <> operationEnergie OrElse VerbrauchsZeile.Item("en_art").ToString <> tKeyEnergieArt OrElse (Not IsDBNull(VerbrauchsZeile.Item("witterung")) AndAlso Not VerbrauchsZeile.Item("witterung").ToString = tWitterung) OrElse VerbrauchsZeile.Item("ebb_id") <> tLetzteEbbID Then
                            tAuflistungEbbid.Clear()
                            tEbbListBasisjahr.Clear()
                            WriteToZwischenablage("Zeile 5063 " & VerbrauchsZeile.Item("en_art").ToString & " / " & tKeyEnergieArt.ToString & " " & VerbrauchsZeile.Item("witterung"))
                            ' A change of en_art or witterung also closes a "G" total. On the
                            ' first row the counter is still 1 and nothing has been written, so no
                            ' total is written.
                            If VerbrauchsZeile.Item("en_art").ToString <> tKeyEnergieArt OrElse (Not IsDBNull(VerbrauchsZeile.Item("witterung")) AndAlso Not VerbrauchsZeile.Item("witterung").ToString = tWitterung) Then
                                If tZeileAnfangErgebisTyp > 1 Then
                                    ' GETHGT is refreshed for the current row before the total is
                                    ' built, and the sums over tHgtBasisJahr and tGesamtGeb are
                                    ' recomputed from it.
                                    GETHGT(tHgtBasisJahr, tGesamtGeb, tGesamtGebWert, tHgtIstJahr, VerbrauchsZeile.Item("typgruppe"), VerbrauchsZeile.Item("jahr"), tAuflistungEbbid, tEbbListBasisjahr, VerbrauchsZeile.Item("typ_id"))

                                    tSummengasmantrag = 0
                                    For Each tSumBetrag As KeyValuePair(Of String, Double) In tHgtBasisJahr
                                        tSummengasmantrag += tSumBetrag.Value
                                    Next
                                    tSummeGesamtGeb = 0
                                    For Each tSumBetrag As KeyValuePair(Of String, Double) In tGesamtGeb
                                        tSummeGesamtGeb += tSumBetrag.Value
                                    Next

                                    If tGesamtGebWert(VerbrauchsZeile.Item("Typgruppe")) <> 0 AndAlso tHgtIstJahr(VerbrauchsZeile.Item("typgruppe")) <> 0 Then
                                        Dim tVergleichBasisjahr As Double = tGesamtGebWert(VerbrauchsZeile.Item("Typgruppe")) / tHgtIstJahr(VerbrauchsZeile.Item("typgruppe"))
                                    End If
                                    WriteToZwischenablage("Zeile 5285 ")
                                    ' In the base year the total's row is recorded, at most once
                                    ' per key.
                                    If VerbrauchsZeile.Item("jahr") = tbhgtbasis.Value.ToString AndAlso Not tDicKnotenIstjahr.ContainsKey(1000 & "_" & tKeyEnergieArt & "_" & tWitterung) Then
                                        tDicKnotenIstjahr.Add(1000 & "_" & tKeyEnergieArt & "_" & tWitterung, tZeileAnfangErgebisTyp)
                                        WriteToZwischenablage("Zeile 5289 ")
                                    End If
                                    WriteToZwischenablage("Zeile 5292 ")
                                    ' The "G" total row gets the full accumulators,
                                    ' tDicGesummtsumme and the fixed type id 1000, with the
                                    ' current row's year.
                                    tAuflistungTyp = SchreibenGesamtsumme(tAuflistungTyp, tZeileAnfangErgebisTyp, VerbrauchsZeile.Item("jahr").ToString, tKeyEnergieArt, tBasisPotenzial, tSummeHGT, tSummeTWB, tSummeTWBNU, tSummeTWBDP, tSummeTWBHB, tSummeTWBTeiflast, tSummeTWBKWK, tSummeTWKWK, tSummeTWBRO, tSummeKWB, tSummengasmantrag, tSummeV, tSummeKWBNU, tSummeKWBDP, tSummeKWBHB, tSummeKWBTeiflast, tSummeKWBKWK, tSummeKWKWK, tSummeM2KWB, tSummeM2KWBNU, tSummeM2KWBDP, tSummeCO2EMKWKWKWasser, tSummeCO2EMEKZStrom, tbhgtbasis.Text, 1000, tSummeVban, tWitterung, tDicGesummtsumme, "G", tOperationTypen, tDicKnotenIstjahr)
                                    WriteToZwischenablage("Zeile 5094 ")
                                End If

                                ' With the previous ebb_id reset to 0, the per-EBB values such as
                                ' the reference quantity and the base-year amounts count again for
                                ' the first EBB of the new energy type, even when it is the same
                                ' EBB as before.
                                tLetzteEbbID = 0
                                tSummeTWB = 0
                                tSummeTWBNU = 0
                                tSummeTWBDP = 0
                                tSummeTWBHB = 0
                                tSummeTWBTeiflast = 0
                                tSummeTWBKWK = 0
                                tSummeTWKWK = 0
                                tSummeTWBRO = 0
                                tSummeKWB = 0
                                tSummeVban = 0
                                tSummeV = 0
                                tSummeKWBNU = 0
                                tSummeKWBDP = 0
                                tSummeKWBHB = 0
                                tSummeKWBTeiflast = 0
                                tSummeKWBKWK = 0
                                tSummeKWKWK = 0
                                tSummeM2KWB = 0
                                tSummeM2KWBNU = 0
                                tSummeM2KWBDP = 0
                                tSummeCO2EMKWKWKWasser = 0
                                tSummeCO2EMEKZStrom = 0
                                ' The eight "G" column sums restart together with the scalar
                                ' totals.
                                tDicGesummtsumme("tGSumAJ") = 0
                                tDicGesummtsumme("tGSumAK") = 0
                                tDicGesummtsumme("tGSumAL") = 0
                                tDicGesummtsumme("tGSumAM") = 0
                                tDicGesummtsumme("tGSumAN") = 0
                                tDicGesummtsumme("tGSumAO") = 0
                                tDicGesummtsumme("tGSumAP") = 0
                                tDicGesummtsumme("tGSumAQ") = 0
                            End If

                            ' Moves to the next sheet row. Every running value of the row restarts
                            ' at zero, including the four tDicSumme slots.
                            tZeileAnfangErgebisTyp += 1
                            tVerteilungFernwaermeHGT = 0
                            tVerteilungFernwaermeHGTNU = 0
                            tVerteilungFernwaermeHGTNU_tCO2QMBehaust = 0
                            tVerteilungFernwaermeHGTTWB = 0
                            tVerteilungFernwaermeHGTTWBTeiflast = 0
                            tVerteilungFernwaermeKwk = 0
                            tVerteilungFernwaermeKwkKWK_ToCo2 = 0
                            tVerteilungFernwaermeTWBRO = 0
                            tVerteilungFernwaermeKWB = 0
                            tvban = 0
                            tVan = 0
                            tVerteilungFernwaermeKWBNU = 0
                            tVerteilungFernwaermeKWBDP = 0
                            tVerteilungFernwaermeKWBHB = 0
                            tVerteilungFernwaermeKWBTeiflast = 0
                            tVerteilungFernwaermeKWBKWK = 0
                            tVerteilungFernwaermeKWKWK = 0
                            tVerteilungFernwaermeM2KWB = 0
                            tVerteilungFernwaermeM2KWBNU = 0
                            tSumGmKonvertJahr = 0
                            tSummenSummeJahr = 0
                            tSummenSummeM2Typen = 0
                            tDicSumme("tSumAN") = 0
                            tDicSumme("tSumAO") = 0
                            tDicSumme("tSumAP") = 0
                            tDicSumme("tSumAQ") = 0
                        End If
                        ' This row's keys are kept for the next row's change tests. A null
                        ' witterung is stored as False, since "false" converts to False, so it
                        ' compares equal to a row whose witterung is False.
                        tSumTypZeile = tRows("typ_id").ToString
                        operationEnergie = VerbrauchsZeile.Item("typgruppe").ToString
                        tKeyEnergieArt = VerbrauchsZeile.Item("en_art").ToString
                        If IsDBNull(VerbrauchsZeile.Item("witterung")) Then
                            tWitterung = "false"
                        Else
                            tWitterung = VerbrauchsZeile.Item("witterung")
                        End If

                        ' Runs once per EBB. The EBB's base-year consumption of the same en_art
                        ' and witterung is read and extrapolated to a full year, which gives
                        ' tSumGmKonvert; tMengeSum ends up as the raw sum of gmeh.
                        If Not tSummeHeizwertBasisJahr Then
                            tMengeSum = 0
                            Dim tOrtBasis As String = ""
                            Dim tQueryBasisjahrVerbrauch As String = ""
                            tQueryBasisjahrVerbrauch = "select t_em_ebbtyp.typ_id,t_em_ebbtyp.typgruppe,zae.ebb_id,t_em_ebb.bezeichnung,zae.zaehler_nr,zae.zaehler_id, t_em_energie.name, t_em_energie.en_art,vb.zeit_von,vb.zeit_bis,vb.gmeh,vb.gmko,vb.jahr,versorg.GasHeizwertVerbrauchsAnpassungsfaktor,t_em_ebb.adrhg as ort,zae.zaehler_name " & vbNewLine
                            tQueryBasisjahrVerbrauch &= ",zae.zaehl_ja as Zaehler_EKZ, zae.zaehl_me_ja as Zaehler_Mengenermittlung, wetterabhaengig as witterung , t_em_ebb.typ_id,t_em_ebbtyp.typbezeichnung as typbez,fo_vergleich,mengeneinheit,co2,zae.energietraeger,versorg.versorger_id,t_em_energie.name as energietraegername,t_em_energie.kurzbez as energietraegernamekurz,t_em_energie.ent_id" & vbNewLine
                            tQueryBasisjahrVerbrauch &= " from t_em_zaehler zae left join t_em_ebb on zae.ebb_id = t_em_ebb.ebb_id " & vbNewLine
                            tQueryBasisjahrVerbrauch &= " left join t_em_energie on zae.energietraeger = t_em_energie.ent_id " & vbNewLine
                            tQueryBasisjahrVerbrauch &= " left join t_em_verbrauch vb on vb.zaehler_id = zae.zaehler_id and vb.ebb_id = t_em_ebb.ebb_id " & vbNewLine
                            tQueryBasisjahrVerbrauch &= " inner join t_em_versorger versorg on versorg.versorger_id = zae.versorger_id " & vbNewLine
                            tQueryBasisjahrVerbrauch &= " inner join t_em_ebbtyp on t_em_ebb.typ_id = t_em_ebbtyp.typ_id left join t_em_tarif on vb.tarif_id = t_em_tarif.tarif_id " & vbNewLine
                            ' The base year comes from tbhgtbasis, and the filter uses this row's
                            ' ebb_id, en_art and witterung.
                            tQueryBasisjahrVerbrauch &= " where zae.zaehl_ja = 'J' and  zae.ebb_id = " & VerbrauchsZeile.Item("ebb_id") & "   and vb.jahr = '" & tbhgtbasis.Text & "' and t_em_energie.en_art='" & VerbrauchsZeile.Item("en_art") & "'" & vbNewLine
                            tQueryBasisjahrVerbrauch &= " and wetterabhaengig='" & VerbrauchsZeile.Item("witterung") & "'"
                            tQueryBasisjahrVerbrauch &= "  order by jahr,t_em_energie.en_art,zae.wetterabhaengig,t_em_ebbtyp.typ_id,zae.ebb_id,zae.zaehler_id,zae.zaehl_ja,zeit_von, t_em_ebbtyp.typgruppe"
                            tSumGmKonvert = 0
                            Dim tSummeGMEH As Double = 0
                            Dim tQueryZaehlerMenge As DataTable = m_datasource.RunQuery(tQueryBasisjahrVerbrauch)
                            ' Amount collected over the rows of one meter chain until the row that
                            ' closes it.
                            tSummeMenge94 = 0
                            m_EbbIDTyp = ""
                            For Each RowGasVerbrauchEbb As DataRow In tQueryZaehlerMenge.Rows
                                ' The location for HGT values is resolved for each base-year row.
                                ' The year value for that location becomes the numerator of the
                                ' weather factor below.
                                tOrtBasis = GetOrt4HGT(RowGasVerbrauchEbb.Item("ort"), tbhgtbasis.Text, m_datasource)
                                Dim tHgtBasisJahr94 As Double = 0
                                Dim tHgtIstJahr94 As Double = 0
                                Dim tHochgerechnetFaktor94 As Double = 0

                                tHgtIstJahr94 = AbfrageHGTEBB_Jahreswert(tOrtBasis, tbhgtbasis.Text, m_datasource)

                                ' Days of the base year: 366 when EMMain.IsSchaltjahr says so,
                                ' otherwise 365.
                                Dim tTageIstjahr94 As Integer = 365
                                If EMMain.IsSchaltjahr(tbhgtbasis.Text) Then
                                    tTageIstjahr94 = 366
                                End If

                                tMengeSum = RowGasVerbrauchEbb.Item("gmeh")
                                WriteToZwischenablage("zeiele 5423 menge94=" & tMengeSum & " menge=" & RowGasVerbrauchEbb.Item("gmeh"))
                                ' The raw gmeh of every base-year row is summed, with no factor,
                                ' into tSummeGMEH.
                                tSummeGMEH = tSummeGMEH + RowGasVerbrauchEbb.Item("gmeh")
                                tVerbrauchsAnpassungsfaktor94 = 1
                                ' A base-year row with jahr up to "2004" takes the supplier's
                                ' GasHeizwertVerbrauchsAnpassungsfaktor, or 1 when that is null,
                                ' but only when the outer row's energietraeger is 6. The factor
                                ' itself is read from the outer row; every other case uses 1.
                                If RowGasVerbrauchEbb.Item("jahr") <= "2004" AndAlso VerbrauchsZeile.Item("energietraeger") = 6 Then
                                    If Not IsDBNull(VerbrauchsZeile.Item("GasHeizwertVerbrauchsAnpassungsfaktor")) Then
                                        tVerbrauchsAnpassungsfaktor94 = VerbrauchsZeile.Item("GasHeizwertVerbrauchsAnpassungsfaktor")
                                    Else
                                        tVerbrauchsAnpassungsfaktor94 = 1
                                    End If
                                Else
                                    tVerbrauchsAnpassungsfaktor94 = 1
                                End If
                                tHochgerechnetFaktor94 = 1

                                Dim tDifferenzTag94 As Integer = 0
                                ' A meter may be replaced within a year. The periods of its
                                ' successor and predecessor meters in the same year are therefore
                                ' read with its own, sorted by start.
                                Dim tNachfolgezählerListe As String = GetNachfolgezaehler(m_datasource, RowGasVerbrauchEbb.Item("zaehler_id"), tHochgerechnetAuflistungEbbID94, RowGasVerbrauchEbb.Item("jahr"))
                                Dim tVorgängerzählerListe As String = GetVorgaengerzaehler(m_datasource, RowGasVerbrauchEbb.Item("zaehler_id"), RowGasVerbrauchEbb.Item("jahr"))
                                tQueryAlleVerbrauchsdaten = "select zeit_von,zeit_bis,jahr from t_em_verbrauch where zaehler_id in('" & RowGasVerbrauchEbb.Item("zaehler_id") & "', " & tNachfolgezählerListe & " ," & tVorgängerzählerListe & " ) and jahr=" & RowGasVerbrauchEbb.Item("jahr") & " order by zeit_von,zeit_bis"
                                Dim tAbfrageInhaltGasEnergiemenge94Query As DataTable = m_datasource.RunQuery(tQueryAlleVerbrauchsdaten)
                                Dim tZaehlerZahl As Integer = 0
                                Dim tModerneAuflistung As String = ""
                                Dim tModerneAuflistung94 As String = ""

                                ' Only the first start and the last end are kept. With the rows
                                ' 01.01–30.04 and 01.05–31.10 the covered span runs from 01.01 to
                                ' 31.10. A single row supplies both ends; with no rows
                                ' tModerneAuflistung94 stays empty.
                                For Each tZeile As DataRow In tAbfrageInhaltGasEnergiemenge94Query.Rows
                                    If tZaehlerZahl = 0 Then
                                        tModerneAuflistung = tZeile.Item("zeit_von").ToString
                                        If tAbfrageInhaltGasEnergiemenge94Query.Rows.Count = 1 Then
                                            tModerneAuflistung94 = tZeile.Item("zeit_bis").ToString
                                        End If
                                    ElseIf tZaehlerZahl = tAbfrageInhaltGasEnergiemenge94Query.Rows.Count - 1 Then
                                        tModerneAuflistung94 = tZeile.Item("zeit_bis").ToString
                                    End If
                                    tZaehlerZahl += 1
                                Next
                                Dim DatumModerneAuflistung94 As Date
                                Dim Datumbis94 As Date

                                ' With more than one period the chain's span is used, otherwise
                                ' the base-year row's own dates.
                                If tAbfrageInhaltGasEnergiemenge94Query.Rows.Count > 1 Then
                                    DatumModerneAuflistung94 = FVerbrauchEdit.DatumWandlungToDate(tModerneAuflistung)
                                    Datumbis94 = FVerbrauchEdit.DatumWandlungToDate(tModerneAuflistung94)
                                Else
                                    DatumModerneAuflistung94 = FVerbrauchEdit.DatumWandlungToDate(RowGasVerbrauchEbb.Item("zeit_von"))
                                    Datumbis94 = FVerbrauchEdit.DatumWandlungToDate(RowGasVerbrauchEbb.Item("zeit_bis"))
                                End If

                                ' Amounts build up in tSummeMenge94 until the row that ends the
                                ' chain. Only that row scales the sum and adds it to
                                ' tSumGmKonvert; the others add 0.
                                tSummeMenge94 = tSummeMenge94 + tMengeSum 'summe der menge über mehrere zeile. Zahlerwechsel Beispiel tSummeMenge94i
                                ' Days covered, counting both ends: 01.01 to 30.06 in a 365-day
                                ' year gives 181.
                                tDifferenzTag94 = DateDiff(DateInterval.Day, DatumModerneAuflistung94, Datumbis94) + 1
                                If RowGasVerbrauchEbb.Item("zeit_bis") = tModerneAuflistung94 Then
                                    ' A row marked as not weather dependent is scaled by days when
                                    ' the span differs from the year. For example, 1000 over 181
                                    ' days becomes 1000 × 365 / 181 ≈ 2016.6.
                                    If Not IsDBNull(RowGasVerbrauchEbb.Item("witterung")) AndAlso RowGasVerbrauchEbb.Item("witterung") = False Then
                                        If Not tDifferenzTag94 = tTageIstjahr94 Then
                                            tHochgerechnetFaktor94 = tTageIstjahr94 / tDifferenzTag94
                                            tMengeSum = tSummeMenge94 * tHochgerechnetFaktor94
                                            WriteToZwischenablage("zeiele 5490 tSummeMenge94=" & tSummeMenge94 & " tHochgerechnetFaktor94=" & tHochgerechnetFaktor94)
                                        End If
                                    Else
                                        ' A weather-dependent or null row whose span is not 1
                                        ' January to 31 December is scaled by HGT. The HGT of the
                                        ' covered part is built from a share of the first month, a
                                        ' share of the last month and the whole months in between.
                                        If Not DatumModerneAuflistung94.Day = 1 OrElse Not DatumModerneAuflistung94.Month = 1 OrElse Not Datumbis94.Day = 31 OrElse Not Datumbis94.Month = 12 Then
                                            Dim tHochgerechnetHgtMoAnfang94 As Double = 0
                                            Dim tHochgerechnetHgtMoEnde94 As Double = 0
                                            ' First-month share when the start is not the 1st: a
                                            ' start of 10.03 with an end in a later month gives
                                            ' (31 − 10 + 1) / 31 = 22/31. A start of 10.03 with an
                                            ' end of 20.03 gives (20 − 10 + 1) / 31 = 11/31.
                                            If Not DatumModerneAuflistung94.Day = 1 Then
                                                Dim nAnzahlTagIntervall As Integer = 0
                                                If DatumModerneAuflistung94.Month = Datumbis94.Month AndAlso DatumModerneAuflistung94.Year = Datumbis94.Year Then
                                                    nAnzahlTagIntervall = Datumbis94.Day
                                                Else
                                                    nAnzahlTagIntervall = System.DateTime.DaysInMonth(DatumModerneAuflistung94.Year, DatumModerneAuflistung94.Month)
                                                End If
                                                Dim tZeitanteilVorEBbMonat As Double = (nAnzahlTagIntervall - DatumModerneAuflistung94.Day + 1) / System.DateTime.DaysInMonth(DatumModerneAuflistung94.Year, DatumModerneAuflistung94.Month)
                                                tHochgerechnetHgtMoAnfang94 = GetMonatsHGTByOrtJahrMonat(tOrtBasis, DatumModerneAuflistung94.Year, DatumModerneAuflistung94.Month, m_datasource) * tZeitanteilVorEBbMonat
                                            End If
                                            ' Last-month share when the end is not the month's
                                            ' last day and lies in a different month: an end of
                                            ' 15.06 gives 15/30 of June's HGT.
                                            If Not IstLetzterTagImMonat(Datumbis94) Then
                                                If Not DatumModerneAuflistung94.Month = Datumbis94.Month OrElse Not DatumModerneAuflistung94.Year = Datumbis94.Year Then
                                                    Dim nAnzahlTageModonatBis As Integer = System.DateTime.DaysInMonth(Datumbis94.Year, Datumbis94.Month)
                                                    Dim tanteilEbbMonatKein1501Bis As Double = Datumbis94.Day / nAnzahlTageModonatBis
                                                    tHochgerechnetHgtMoEnde94 = GetMonatsHGTByOrtJahrMonat(tOrtBasis, Datumbis94.Year, Datumbis94.Month, m_datasource) * tanteilEbbMonatKein1501Bis
                                                End If
                                            End If
                                            Dim tHgtGanzerMonat94 As Double = 0
                                            ' BerechnungHGTEBB_Monat_Reduziert adds the months in
                                            ' between only when start and end fall in different
                                            ' months.
                                            If Not DatumModerneAuflistung94.Month = Datumbis94.Month OrElse Not DatumModerneAuflistung94.Year = Datumbis94.Year Then
                                                tHgtGanzerMonat94 = BerechnungHGTEBB_Monat_Reduziert(DatumModerneAuflistung94, Datumbis94, tOrtBasis, m_datasource)
                                            End If
                                            tHgtBasisJahr94 = tHochgerechnetHgtMoAnfang94 + tHochgerechnetHgtMoEnde94 + tHgtGanzerMonat94
                                            ' When the covered span has no HGT, the sum stays
                                            ' unscaled. Otherwise the year's HGT over the covered
                                            ' HGT scales it, so 3000 / 2000 turns 1000 into 1500.
                                            If tHgtBasisJahr94 = 0 Then
                                                tHochgerechnetFaktor94 = 1
                                                tMengeSum = tSummeMenge94
                                                WriteToZwischenablage("zeiele 5546 tSummeMenge94=" & tSummeMenge94 & " tHochgerechnetFaktor94=" & tHochgerechnetFaktor94)
                                            Else
                                                tHochgerechnetFaktor94 = tHgtIstJahr94 / tHgtBasisJahr94
                                                tMengeSum = tHochgerechnetFaktor94 * tSummeMenge94
                                                WriteToZwischenablage("zeiele 550 tSummeMenge94=" & tSummeMenge94 & " tHochgerechnetFaktor94=" & tHochgerechnetFaktor94)
                                            End If
                                        End If
                                    End If
                                    ' The scaled chain amount is added to tSumGmKonvert, and the
                                    ' chain sum restarts at 0.
                                    tSumGmKonvert += tMengeSum
                                    tSummeMenge94 = 0
                                Else
                                    ' Rows that do not end a chain add nothing to tSumGmKonvert;
                                    ' their amount stays in tSummeMenge94 for the closing row.
                                    tMengeSum = 0
                                    WriteToZwischenablage("zeiele 5562 tSummeMenge94=" & tSummeMenge94 & " tHochgerechnetFaktor94=" & tHochgerechnetFaktor94)
                                    tHochgerechnetFaktor94 = 1
                                End If
                                Dim tQueryAppZaehlerID As Integer = RowGasVerbrauchEbb.Item("zaehler_id")
                                Dim tQueryAppEbbID As Integer = RowGasVerbrauchEbb.Item("ebb_id")
                            Next
                            ' tMengeSum ends up as the raw base-year gmeh sum, while the
                            ' extrapolated amount stays in tSumGmKonvert. Both feed the base-year
                            ' columns of this EBB.
                            tMengeSum = tSummeGMEH

                            WriteToZwischenablage("zeiele 5572 tSummeMenge94=" & tSummeMenge94)
                            ' Set after the whole base-year block, so further rows of the same EBB
                            ' skip it.
                            tSummeHeizwertBasisJahr = True
                        End If

                        ' Reference quantity of the EBB for the row's year. When it is 0 or less,
                        ' every per-reference column below adds nothing.
                        Dim tBasisSum As Double = AbfrageBezugsgroesse(m_datasource, VerbrauchsZeile.Item("ebb_id"), VerbrauchsZeile.Item("jahr"), 1)
                        ' CO2 factor for the row's year; the base-year factor is read further down
                        ' with the same supplier, energy carrier and emission from cbEmission.
                        tCO2ACTJAHR = GetCO2BasisJahr(VerbrauchsZeile.Item("versorger_id"), VerbrauchsZeile.Item("energietraeger"), cbEmission.SelectedValue, VerbrauchsZeile.Item("jahr"), m_datasource)
                        Dim tSummeHGTBasis101 As Double = 0
                        tSummeHGT = 0
                        tSummeHgt1og103 = 0
                        Dim tOrt101 As String = ""
                        Dim tGemeKonvert As Double = 0
                        Dim tGasAnstatzFaktorEbb As Double = 0
                        Dim tBasisM2Basisjahr As Double = 0
                        Dim tCo2EmBasisjahr As Double = 0
                        tHochgerechnetAuflistungEbbID = ""

                        ' tSummeHGT is the row year's HGT at the raw location and tSummeHgt1og103
                        ' the same year at the location from GetOrt4HGT. tSummeHgt103 and
                        ' tBasisPotenzial both come from the base year at the raw location.
                        tOrt101 = GetOrt4HGT(VerbrauchsZeile.Item("ort"), VerbrauchsZeile.Item("jahr"), m_datasource)
                        tSummeHGT = AbfrageHGTEBB_Jahreswert(VerbrauchsZeile.Item("ort"), VerbrauchsZeile.Item("jahr"), m_datasource)
                        tSummeHgt1og103 = AbfrageHGTEBB_Jahreswert(tOrt101, VerbrauchsZeile.Item("jahr"), m_datasource)
                        tSummeHgt103 = AbfrageHGTEBB_Jahreswert(VerbrauchsZeile.Item("ort"), tbhgtbasis.Text, m_datasource)
                        tBasisPotenzial = AbfrageHGTEBB_Jahreswert(VerbrauchsZeile.Item("ort"), tbhgtbasis.Text, m_datasource)
                        ' Base-year reference quantity and CO2 factor of the EBB; they feed
                        ' columns Y, Z and the base-year columns from AJ on.
                        tBasisM2Basisjahr = AbfrageBezugsgroesse(m_datasource, VerbrauchsZeile.Item("ebb_id"), tbhgtbasis.Value.ToString, 1)
                        tCo2EmBasisjahr = GetCO2BasisJahr(VerbrauchsZeile.Item("versorger_id"), VerbrauchsZeile.Item("energietraeger"), cbEmission.SelectedValue, tbhgtbasis.Text, m_datasource)

                        ' Called for every row, so GETHGT sees each row's typgruppe, year and
                        ' type, together with the EBB lists that are cleared at each new sheet
                        ' row.
                        GETHGT(tHgtBasisJahr, tGesamtGeb, tGesamtGebWert, tHgtIstJahr, VerbrauchsZeile.Item("typgruppe"), VerbrauchsZeile.Item("jahr"), tAuflistungEbbid, tEbbListBasisjahr, VerbrauchsZeile.Item("typ_id"))
                        Dim tZeitVonVerbrauchAlteAuflistung As Date = FVerbrauchEdit.DatumWandlungToDate(VerbrauchsZeile.Item("zeit_von"))
                        Dim tZeitbisVerbrauchAlteAuflistung As Date = FVerbrauchEdit.DatumWandlungToDate(VerbrauchsZeile.Item("zeit_bis"))

                        tVerbrauchsAnpassungsfaktor = 1
                        ' The same adjustment rule as in the base-year block, here applied to the
                        ' current row: jahr up to "2004" with energietraeger 6 takes the
                        ' supplier's factor, otherwise 1.
                        If VerbrauchsZeile.Item("jahr") <= "2004" AndAlso VerbrauchsZeile.Item("energietraeger") = 6 Then
                            If Not IsDBNull(VerbrauchsZeile.Item("GasHeizwertVerbrauchsAnpassungsfaktor")) Then
                                tVerbrauchsAnpassungsfaktor = VerbrauchsZeile.Item("GasHeizwertVerbrauchsAnpassungsfaktor")
                            Else
                                tVerbrauchsAnpassungsfaktor = 1
                            End If
                        Else
                            tVerbrauchsAnpassungsfaktor = 1
                        End If

                        Dim tTage As Integer = 365
                        If EMMain.IsSchaltjahr(VerbrauchsZeile.Item("jahr")) Then
                            tTage = 366
                        End If

                        ' gmeh times the adjustment factor is the amount this row adds before any
                        ' extrapolation.
                        tGemeKonvert = VerbrauchsZeile.Item("gmeh") * tVerbrauchsAnpassungsfaktor
                        Dim tGemeSimpel As Double = VerbrauchsZeile.Item("gmeh")

                        tGasAnstatzFaktorEbb = 1
                        Dim tDifferenzTag As Integer = 0
                        ' The same chain and extrapolation as in the base-year block, now for the
                        ' row's own year. tSummeTag collects amounts until the row that ends the
                        ' chain, and the scaled sum becomes tGemeKonvert.
                        Dim tNachfolgezaehlerID As String = GetNachfolgezaehler(m_datasource, VerbrauchsZeile.Item("zaehler_id"), tHochgerechnetAuflistungEbbID, VerbrauchsZeile.Item("jahr"))
                        Dim tVorgaengerzaehlerID As String = GetVorgaengerzaehler(m_datasource, VerbrauchsZeile.Item("zaehler_id"), VerbrauchsZeile.Item("jahr"))
                        tQueryAlleVerbrauchsdaten = "select zeit_von,zeit_bis,jahr from t_em_verbrauch where zaehler_id in('" & VerbrauchsZeile.Item("zaehler_id") & "', " & tNachfolgezaehlerID & " , " & tVorgaengerzaehlerID & " ) and jahr=" & VerbrauchsZeile.Item("jahr") & " order by zeit_von,zeit_bis"
                        Dim tAbfrageInhalt As DataTable = m_datasource.RunQuery(tQueryAlleVerbrauchsdaten)
                        Dim tZaehlerZahl2 As Integer = 0
                        Dim tModerneAuflistung2 As String = ""
                        Dim tModerneAuflistung945 As String = ""

                        For Each tZeile As DataRow In tAbfrageInhalt.Rows
                            If tZaehlerZahl2 = 0 Then
                                tModerneAuflistung2 = tZeile.Item("zeit_von").ToString
                                If tAbfrageInhalt.Rows.Count = 1 Then
                                    tModerneAuflistung945 = tZeile.Item("zeit_bis").ToString
                                End If
                            ElseIf tZaehlerZahl2 = tAbfrageInhalt.Rows.Count - 1 Then
                                tModerneAuflistung945 = tZeile.Item("zeit_bis").ToString
                            End If
                            tZaehlerZahl2 += 1
                        Next
                        Dim DatumModerneAuflistung945 As Date
                        Dim Datumbis945 As Date

                        ' With more than one period the chain's first start and last end are used,
                        ' otherwise the row's own dates.
                        If tAbfrageInhalt.Rows.Count > 1 Then
                            DatumModerneAuflistung945 = FVerbrauchEdit.DatumWandlungToDate(tModerneAuflistung2)
                            Datumbis945 = FVerbrauchEdit.DatumWandlungToDate(tModerneAuflistung945)
                        Else
                            DatumModerneAuflistung945 = FVerbrauchEdit.DatumWandlungToDate(VerbrauchsZeile.Item("zeit_von"))
                            Datumbis945 = FVerbrauchEdit.DatumWandlungToDate(VerbrauchsZeile.Item("zeit_bis"))
                        End If

                        tSummeTag += tGemeKonvert
                        tDifferenzTag = DateDiff(DateInterval.Day, DatumModerneAuflistung945, Datumbis945) + 1
                        ' Only the row whose zeit_bis equals the chain's last end gets the scaled
                        ' sum. Earlier rows of the chain get tGemeKonvert 0 and factor 1, so the
                        ' full year appears once per chain.
                        If VerbrauchsZeile.Item("zeit_bis") = tModerneAuflistung945 Then
                            ' A row that is not weather dependent is scaled by days: 181 days in a
                            ' 365-day year gives the factor 365/181 ≈ 2.017. A full count of days
                            ' keeps the sum with factor 1.
                            If Not IsDBNull(VerbrauchsZeile.Item("witterung")) AndAlso VerbrauchsZeile.Item("witterung") = False Then
                                If Not tDifferenzTag = tTage Then
                                    tGasAnstatzFaktorEbb = tTage / tDifferenzTag
                                    tGemeKonvert = tSummeTag * tGasAnstatzFaktorEbb
                                Else
                                    tGemeKonvert = tSummeTag
                                    tGasAnstatzFaktorEbb = 1
                                End If
                            Else
                                ' A weather-dependent row covering 1 January to 31 December keeps
                                ' the sum. Otherwise the factor is tSummeHgt1og103 over the HGT of
                                ' the covered part, built from month shares as in the base-year
                                ' block.
                                If DatumModerneAuflistung945.Day = 1 AndAlso DatumModerneAuflistung945.Month = 1 AndAlso Datumbis945.Day = 31 AndAlso Datumbis945.Month = 12 Then
                                    tGasAnstatzFaktorEbb = 1
                                    tGemeKonvert = tSummeTag
                                Else
                                    Dim tHochgerechnetHgtMoAnfang945 As Double = 0
                                    Dim tHochgerechnetHgtMoEnde945 As Double = 0
                                    If Not DatumModerneAuflistung945.Day = 1 Then
                                        Dim nAnzahlTagIntervall As Integer = 0
                                        If DatumModerneAuflistung945.Month = Datumbis945.Month AndAlso DatumModerneAuflistung945.Year = Datumbis945.Year Then
                                            nAnzahlTagIntervall = Datumbis945.Day
                                        Else
                                            nAnzahlTagIntervall = System.DateTime.DaysInMonth(DatumModerneAuflistung945.Year, DatumModerneAuflistung945.Month)
                                        End If
                                        Dim tZeitanteilVorEBbMonat As Double = (nAnzahlTagIntervall - DatumModerneAuflistung945.Day + 1) / System.DateTime.DaysInMonth(DatumModerneAuflistung945.Year, DatumModerneAuflistung945.Month)
                                        tHochgerechnetHgtMoAnfang945 = GetMonatsHGTByOrtJahrMonat(tOrt101, DatumModerneAuflistung945.Year, DatumModerneAuflistung945.Month, m_datasource) * tZeitanteilVorEBbMonat
                                    End If
                                    If Not IstLetzterTagImMonat(Datumbis945) Then
                                        If Not DatumModerneAuflistung945.Month = Datumbis945.Month OrElse Not DatumModerneAuflistung945.Year = Datumbis945.Year Then
                                            Dim nAnzahlTageModonatBis As Integer = System.DateTime.DaysInMonth(Datumbis945.Year, Datumbis945.Month)
                                            Dim tanteilEbbMonatKein1501Bis As Double = Datumbis945.Day / nAnzahlTageModonatBis
                                            tHochgerechnetHgtMoEnde945 = GetMonatsHGTByOrtJahrMonat(tOrt101, Datumbis945.Year, Datumbis945.Month, m_datasource) * tanteilEbbMonatKein1501Bis
                                        End If
                                    End If
                                    Dim tHgtGanzerMonat945 As Double = 0
                                    If Not DatumModerneAuflistung945.Month = Datumbis945.Month OrElse Not DatumModerneAuflistung945.Year = Datumbis945.Year Then
                                        tHgtGanzerMonat945 = BerechnungHGTEBB_Monat_Reduziert(DatumModerneAuflistung945, Datumbis945, tOrt101, m_datasource)
                                    End If
                                    tSummeHGTBasis101 = tHochgerechnetHgtMoAnfang945 + tHochgerechnetHgtMoEnde945 + tHgtGanzerMonat945
                                    If tSummeHGTBasis101 = 0 Then
                                        tGasAnstatzFaktorEbb = 1
                                        tGemeKonvert = tSummeTag
                                    Else
                                        ' With 2400 for the year and 1600 for the covered span the
                                        ' factor is 1.5, and 800 collected becomes 1200.
                                        tGasAnstatzFaktorEbb = tSummeHgt1og103 / tSummeHGTBasis101
                                        tGemeKonvert = tGasAnstatzFaktorEbb * tSummeTag
                                    End If
                                End If
                            End If
                            ' Reset only after the chain's last row, so the next chain starts from
                            ' 0.
                            tSummeTag = 0
                        Else
                            tGemeKonvert = 0
                            tGasAnstatzFaktorEbb = 1
                        End If

                        WriteToZwischenablage("Zeile 5363 ")
                        ' Each data row is written from column A, and each value goes one column
                        ' right of the previous one. The order of these steps therefore fixes the
                        ' sheet layout.
                        tSpalteAnfangErgebisTyp = tNumberOfColumnsAfterType

                        ' Columns A to D: group type id, type group, year and en_art.
                        tAuflistungTyp(tZeileAnfangErgebisTyp, tSpalteAnfangErgebisTyp) = tRows("typ_id").ToString
                        tSpalteAnfangErgebisTyp += 1
                        tAuflistungTyp(tZeileAnfangErgebisTyp, tSpalteAnfangErgebisTyp) = VerbrauchsZeile.Item("typgruppe").ToString
                        tSpalteAnfangErgebisTyp += 1
                        tAuflistungTyp(tZeileAnfangErgebisTyp, tSpalteAnfangErgebisTyp) = VerbrauchsZeile.Item("jahr").ToString
                        tSpalteAnfangErgebisTyp += 1
                        tAuflistungTyp(tZeileAnfangErgebisTyp, tSpalteAnfangErgebisTyp) = VerbrauchsZeile.Item("en_art").ToString
                        tSpalteAnfangErgebisTyp += 1
                        ' FormatNumber rounds each amount to two places before it is added, so
                        ' 12.3449 becomes 12.34. The same rounded amount goes to the sheet row,
                        ' the "G" total and the "K" subtotal, which keeps the three consistent.
                        tVerteilungFernwaermeHGT += FormatNumber(VerbrauchsZeile.Item("gmko"), 2)
                        tSummeTWB += FormatNumber(VerbrauchsZeile.Item("gmko"), 2)
                        tSummeTWB_k += FormatNumber(VerbrauchsZeile.Item("gmko"), 2)
                        tAuflistungTyp(tZeileAnfangErgebisTyp, tSpalteAnfangErgebisTyp) = tVerteilungFernwaermeHGT
                        tSpalteAnfangErgebisTyp += 1
                        ' Column F is the adjusted quantity, gmeh times the adjustment factor.
                        tVerteilungFernwaermeHGTNU += FormatNumber(VerbrauchsZeile.Item("gmeh") * tVerbrauchsAnpassungsfaktor, 2)
                        tSummeTWBNU += FormatNumber(VerbrauchsZeile.Item("gmeh") * tVerbrauchsAnpassungsfaktor, 2)
                        tSummeTWBNU_k += FormatNumber(VerbrauchsZeile.Item("gmeh") * tVerbrauchsAnpassungsfaktor, 2)
                        tAuflistungTyp(tZeileAnfangErgebisTyp, tSpalteAnfangErgebisTyp) = tVerteilungFernwaermeHGTNU
                        tSpalteAnfangErgebisTyp += 1
                        ' CO2 in column G is gmeh × adjustment × CO2 factor / 1000, so 2000 × 1 ×
                        ' 200 / 1000 = 400.
                        tVerteilungFernwaermeHGTNU_tCO2QMBehaust = tVerteilungFernwaermeHGTNU_tCO2QMBehaust + VerbrauchsZeile.Item("gmeh") * tVerbrauchsAnpassungsfaktor * tCO2ACTJAHR / 1000
                        tSummeTWBDP = tSummeTWBDP + VerbrauchsZeile.Item("gmeh") * tVerbrauchsAnpassungsfaktor * tCO2ACTJAHR / 1000
                        tSummeTWBDP_k = tSummeTWBDP_k + VerbrauchsZeile.Item("gmeh") * tVerbrauchsAnpassungsfaktor * tCO2ACTJAHR / 1000
                        tAuflistungTyp(tZeileAnfangErgebisTyp, tSpalteAnfangErgebisTyp) = tVerteilungFernwaermeHGTNU_tCO2QMBehaust
                        tSpalteAnfangErgebisTyp += 1
                        ' Columns H to J hold gmko scaled by the row's extrapolation factor, the
                        ' extrapolated amount, and its CO2 value rounded to four places.
                        tVerteilungFernwaermeHGTTWB += FormatNumber(VerbrauchsZeile.Item("gmko") * tGasAnstatzFaktorEbb, 2)
                        tSummeTWBHB += FormatNumber(VerbrauchsZeile.Item("gmko") * tGasAnstatzFaktorEbb, 2)
                        tSummeTWBHB_k += FormatNumber(VerbrauchsZeile.Item("gmko") * tGasAnstatzFaktorEbb, 2)
                        tAuflistungTyp(tZeileAnfangErgebisTyp, tSpalteAnfangErgebisTyp) = tVerteilungFernwaermeHGTTWB
                        tSpalteAnfangErgebisTyp += 1
                        tVerteilungFernwaermeHGTTWBTeiflast += FormatNumber(tGemeKonvert, 2)
                        tSummeTWBTeiflast += FormatNumber(tGemeKonvert, 2)
                        tSummeTWBTeiflast_k += FormatNumber(tGemeKonvert, 2)
                        tAuflistungTyp(tZeileAnfangErgebisTyp, tSpalteAnfangErgebisTyp) = tVerteilungFernwaermeHGTTWBTeiflast
                        tSpalteAnfangErgebisTyp += 1
                        tVerteilungFernwaermeKwk += FormatNumber(VerbrauchsZeile.Item("gmeh") * tVerbrauchsAnpassungsfaktor * tCO2ACTJAHR * tGasAnstatzFaktorEbb / 1000, 4)
                        tSummeTWBKWK += FormatNumber(VerbrauchsZeile.Item("gmeh") * tVerbrauchsAnpassungsfaktor * tCO2ACTJAHR * tGasAnstatzFaktorEbb / 1000, 4)
                        tSummeTWBKWK_k += FormatNumber(VerbrauchsZeile.Item("gmeh") * tVerbrauchsAnpassungsfaktor * tCO2ACTJAHR * tGasAnstatzFaktorEbb / 1000, 4)
                        tAuflistungTyp(tZeileAnfangErgebisTyp, tSpalteAnfangErgebisTyp) = tVerteilungFernwaermeKwk
                        tSpalteAnfangErgebisTyp += 1
                        ' A row that is not weather dependent takes the extrapolated values
                        ' unchanged for columns K to M.
                        If Not IsDBNull(VerbrauchsZeile.Item("witterung")) AndAlso VerbrauchsZeile.Item("witterung") = False Then
                            tVerteilungFernwaermeKwkKWK_ToCo2 += FormatNumber(VerbrauchsZeile.Item("gmko") * tGasAnstatzFaktorEbb, 2)
                            tSummeTWKWK += FormatNumber(VerbrauchsZeile.Item("gmko") * tGasAnstatzFaktorEbb, 2)
                            tSummeTWKWK_k += FormatNumber(VerbrauchsZeile.Item("gmko") * tGasAnstatzFaktorEbb, 2)
                            tAuflistungTyp(tZeileAnfangErgebisTyp, tSpalteAnfangErgebisTyp) = tVerteilungFernwaermeKwkKWK_ToCo2
                            tSpalteAnfangErgebisTyp += 1
                            tVerteilungFernwaermeTWBRO += FormatNumber(tGemeKonvert, 2)
                            tSummeTWBRO += FormatNumber(tGemeKonvert, 2)
                            tSummeTWBRO_k += FormatNumber(tGemeKonvert, 2)
                            tAuflistungTyp(tZeileAnfangErgebisTyp, tSpalteAnfangErgebisTyp) = tVerteilungFernwaermeTWBRO
                            tSpalteAnfangErgebisTyp += 1
                            tVerteilungFernwaermeKWB += FormatNumber(tGemeKonvert * tCO2ACTJAHR * tGasAnstatzFaktorEbb / 1000, 2)
                            tSummeKWB += FormatNumber(tGemeKonvert * tCO2ACTJAHR * tGasAnstatzFaktorEbb / 1000, 2)
                            tSummeKWB_k += FormatNumber(tGemeKonvert * tCO2ACTJAHR * tGasAnstatzFaktorEbb / 1000, 2)
                            tAuflistungTyp(tZeileAnfangErgebisTyp, tSpalteAnfangErgebisTyp) = tVerteilungFernwaermeKWB
                            tSpalteAnfangErgebisTyp += 1
                        Else ' nach witterungsbereingt
                            ' A weather-dependent or null row is also normalised to the base year
                            ' by tSummeHgt103 / tSummeHGT, so with 3500 for the base and 3000 for
                            ' the actual year, 12000 becomes 14000. With tSummeHGT at 0 nothing is
                            ' added, but the cell still shows the running value.
                            If tSummeHGT <> 0 Then
                                tVerteilungFernwaermeKwkKWK_ToCo2 += FormatNumber(VerbrauchsZeile.Item("gmko") * tGasAnstatzFaktorEbb * tSummeHgt103 / tSummeHGT, 2)
                                tSummeTWKWK += FormatNumber(VerbrauchsZeile.Item("gmko") * tGasAnstatzFaktorEbb * tSummeHgt103 / tSummeHGT, 2)
                                tSummeTWKWK_k += FormatNumber(VerbrauchsZeile.Item("gmko") * tGasAnstatzFaktorEbb * tSummeHgt103 / tSummeHGT, 2)
                            End If
                            tAuflistungTyp(tZeileAnfangErgebisTyp, tSpalteAnfangErgebisTyp) = tVerteilungFernwaermeKwkKWK_ToCo2
                            tSpalteAnfangErgebisTyp += 1

                            If tSummeHGT <> 0 Then
                                tVerteilungFernwaermeTWBRO += FormatNumber(tGemeKonvert * tSummeHgt103 / tSummeHGT, 2)
                                tSummeTWBRO += FormatNumber(tGemeKonvert * tSummeHgt103 / tSummeHGT, 2)
                                tSummeTWBRO_k += FormatNumber(tGemeKonvert * tSummeHgt103 / tSummeHGT, 2)
                            End If
                            tAuflistungTyp(tZeileAnfangErgebisTyp, tSpalteAnfangErgebisTyp) = tVerteilungFernwaermeTWBRO
                            tSpalteAnfangErgebisTyp += 1

                            If tSummeHGT <> 0 Then
                                tVerteilungFernwaermeKWB += FormatNumber(tGemeKonvert * tCO2ACTJAHR * tSummeHgt103 / tSummeHGT / 1000, 2)
                                tSummeKWB += FormatNumber(tGemeKonvert * tCO2ACTJAHR * tSummeHgt103 / tSummeHGT / 1000, 2)
                                tSummeKWB_k += FormatNumber(tGemeKonvert * tCO2ACTJAHR * tSummeHgt103 / tSummeHGT / 1000, 2)
                            End If
                            tAuflistungTyp(tZeileAnfangErgebisTyp, tSpalteAnfangErgebisTyp) = tVerteilungFernwaermeKWB
                            tSpalteAnfangErgebisTyp += 1
                        End If
                        ' Columns N to P: the base-year text, its HGT and the row year's HGT.
                        tAuflistungTyp(tZeileAnfangErgebisTyp, tSpalteAnfangErgebisTyp) = tbhgtbasis.Text
                        tSpalteAnfangErgebisTyp += 1
                        tAuflistungTyp(tZeileAnfangErgebisTyp, tSpalteAnfangErgebisTyp) = tBasisPotenzial
                        tSpalteAnfangErgebisTyp += 1
                        tAuflistungTyp(tZeileAnfangErgebisTyp, tSpalteAnfangErgebisTyp) = tSummeHGT
                        tSpalteAnfangErgebisTyp += 1
                        ' Reference values count only on an EBB's first meter row or the first row
                        ' after a reset, so an EBB with several meters adds its reference quantity
                        ' once.
                        If VerbrauchsZeile.Item("ebb_id") <> tLetzteEbbID OrElse tLetzteEbbID = 0 Then
                            tvban += tBasisSum
                            tSummeVban += tBasisSum
                            tSummeVban_k += tBasisSum
                        End If
                        tAuflistungTyp(tZeileAnfangErgebisTyp, tSpalteAnfangErgebisTyp) = tvban
                        tSpalteAnfangErgebisTyp += 1
                        If VerbrauchsZeile.Item("ebb_id") <> tLetzteEbbID OrElse tLetzteEbbID = 0 Then
                            ' Column R is the reference quantity times the year's HGT, rounded to
                            ' a whole number.
                            tVan += FormatNumber(tBasisSum * tSummeHGT, 0)
                            tSummeV += FormatNumber(tBasisSum * tSummeHGT, 0)
                            tSummeV_k += FormatNumber(tBasisSum * tSummeHGT, 0)
                        End If
                        tAuflistungTyp(tZeileAnfangErgebisTyp, tSpalteAnfangErgebisTyp) = tVan
                        tSpalteAnfangErgebisTyp += 1

                        WriteToZwischenablage("Zeile 5547")
                        ' Columns S to V divide by the reference quantity. When it is 0 or less
                        ' they keep the running value and add nothing.
                        If tBasisSum > 0 Then
                            tVerteilungFernwaermeKWBNU = tVerteilungFernwaermeKWBNU + VerbrauchsZeile.Item("gmko") / tBasisSum
                            tSummeKWBNU = tSummeKWBNU + VerbrauchsZeile.Item("gmko") / tBasisSum
                            tSummeKWBNU_k = tSummeKWBNU_k + VerbrauchsZeile.Item("gmko") / tBasisSum
                        End If
                        tAuflistungTyp(tZeileAnfangErgebisTyp, tSpalteAnfangErgebisTyp) = tVerteilungFernwaermeKWBNU
                        tSpalteAnfangErgebisTyp += 1
                        If tBasisSum > 0 Then
                            tVerteilungFernwaermeKWBDP = tVerteilungFernwaermeKWBDP + VerbrauchsZeile.Item("gmeh") * tVerbrauchsAnpassungsfaktor / tBasisSum
                            tSummeKWBDP = tSummeKWBDP + VerbrauchsZeile.Item("gmeh") * tVerbrauchsAnpassungsfaktor / tBasisSum
                            tSummeKWBDP_k = tSummeKWBDP_k + VerbrauchsZeile.Item("gmeh") * tVerbrauchsAnpassungsfaktor / tBasisSum
                        End If
                        tAuflistungTyp(tZeileAnfangErgebisTyp, tSpalteAnfangErgebisTyp) = tVerteilungFernwaermeKWBDP
                        tSpalteAnfangErgebisTyp += 1
                        If tBasisSum > 0 Then
                            tVerteilungFernwaermeKWBHB = tVerteilungFernwaermeKWBHB + VerbrauchsZeile.Item("gmko") * tGasAnstatzFaktorEbb / tBasisSum
                            tSummeKWBHB = tSummeKWBHB + VerbrauchsZeile.Item("gmko") * tGasAnstatzFaktorEbb / tBasisSum
                            tSummeKWBHB_k = tSummeKWBHB_k + VerbrauchsZeile.Item("gmko") * tGasAnstatzFaktorEbb / tBasisSum
                        End If
                        tAuflistungTyp(tZeileAnfangErgebisTyp, tSpalteAnfangErgebisTyp) = tVerteilungFernwaermeKWBHB
                        tSpalteAnfangErgebisTyp += 1
                        If tBasisSum > 0 Then
                            tVerteilungFernwaermeKWBTeiflast += tGemeKonvert / tBasisSum
                            tSummeKWBTeiflast += tGemeKonvert / tBasisSum
                            tSummeKWBTeiflast_k += tGemeKonvert / tBasisSum
                        End If
                        tAuflistungTyp(tZeileAnfangErgebisTyp, tSpalteAnfangErgebisTyp) = tVerteilungFernwaermeKWBTeiflast
                        tSpalteAnfangErgebisTyp += 1
                        ' For en_art "W" the per-reference values in W and X are also normalised
                        ' by base-year HGT over actual HGT, and need a non-zero tSummeHGT. Other
                        ' energy types take them without normalising.
                        If VerbrauchsZeile.Item("en_art") = "W" Then
                            If tBasisSum > 0 AndAlso tSummeHGT <> 0 Then
                                tVerteilungFernwaermeKWBKWK += FormatNumber(VerbrauchsZeile.Item("gmko") * tGasAnstatzFaktorEbb * tSummeHgt103 / tSummeHGT / tBasisSum, 2)
                                tSummeKWBKWK += FormatNumber(VerbrauchsZeile.Item("gmko") * tGasAnstatzFaktorEbb * tSummeHgt103 / tSummeHGT / tBasisSum, 2)
                                tSummeKWBKWK_k += FormatNumber(VerbrauchsZeile.Item("gmko") * tGasAnstatzFaktorEbb * tSummeHgt103 / tSummeHGT / tBasisSum, 2)
                            End If
                        ElseIf tBasisSum > 0 Then
                            tVerteilungFernwaermeKWBKWK += FormatNumber(VerbrauchsZeile.Item("gmko") * tGasAnstatzFaktorEbb / tBasisSum, 2)
                            tSummeKWBKWK += FormatNumber(VerbrauchsZeile.Item("gmko") * tGasAnstatzFaktorEbb / tBasisSum, 2)
                            tSummeKWBKWK_k += FormatNumber(VerbrauchsZeile.Item("gmko") * tGasAnstatzFaktorEbb / tBasisSum, 2)
                        End If
                        tAuflistungTyp(tZeileAnfangErgebisTyp, tSpalteAnfangErgebisTyp) = tVerteilungFernwaermeKWBKWK
                        tSpalteAnfangErgebisTyp += 1
                        If VerbrauchsZeile.Item("en_art") = "W" Then
                            If tBasisSum > 0 AndAlso tSummeHGT <> 0 Then
                                tVerteilungFernwaermeKWKWK += FormatNumber(tGemeKonvert * tSummeHgt103 / tSummeHGT / tBasisSum, 2)
                                tSummeKWKWK += FormatNumber(tGemeKonvert * tSummeHgt103 / tSummeHGT / tBasisSum, 2)
                                tSummeKWKWK_k += FormatNumber(tGemeKonvert * tSummeHgt103 / tSummeHGT / tBasisSum, 2)
                            End If
                        ElseIf tBasisSum > 0 Then
                            tVerteilungFernwaermeKWKWK += FormatNumber(tGemeKonvert / tBasisSum, 2)
                            tSummeKWKWK += FormatNumber(tGemeKonvert / tBasisSum, 2)
                            tSummeKWKWK_k += FormatNumber(tGemeKonvert / tBasisSum, 2)
                        End If
                        tAuflistungTyp(tZeileAnfangErgebisTyp, tSpalteAnfangErgebisTyp) = tVerteilungFernwaermeKWKWK
                        tSpalteAnfangErgebisTyp += 1
                        ' The base-year reference quantity and CO2 factor go to Y and Z. A second
                        ' row of the same EBB sets the value instead of adding it, so the EBB's
                        ' value appears once.
                        If VerbrauchsZeile.Item("ebb_id") <> tLetzteEbbID OrElse tLetzteEbbID = 0 Then
                            tVerteilungFernwaermeM2KWB += tBasisM2Basisjahr
                            tSummeM2KWB += tBasisM2Basisjahr
                            tSummeM2KWB_k += tBasisM2Basisjahr
                        Else
                            tVerteilungFernwaermeM2KWB = tBasisM2Basisjahr
                        End If
                        tAuflistungTyp(tZeileAnfangErgebisTyp, tSpalteAnfangErgebisTyp) = tVerteilungFernwaermeM2KWB
                        tSpalteAnfangErgebisTyp += 1
                        If VerbrauchsZeile.Item("ebb_id") <> tLetzteEbbID OrElse tLetzteEbbID = 0 Then
                            tVerteilungFernwaermeM2KWBNU += tCo2EmBasisjahr
                            tSummeM2KWBNU += tCo2EmBasisjahr
                            tSummeM2KWBNU_k += tCo2EmBasisjahr
                        Else
                            tVerteilungFernwaermeM2KWBNU = tCo2EmBasisjahr
                        End If
                        tAuflistungTyp(tZeileAnfangErgebisTyp, tSpalteAnfangErgebisTyp) = tVerteilungFernwaermeM2KWBNU
                        tSpalteAnfangErgebisTyp += 1
                        ' Columns AA to AC are skipped and keep whatever the template or header
                        ' step put there.
                        tSpalteAnfangErgebisTyp += 1
                        tSpalteAnfangErgebisTyp += 1
                        tSpalteAnfangErgebisTyp += 1

                        ' Column AD holds "N" when not weather dependent, "J" when weather
                        ' dependent, and nothing when null.
                        If Not IsDBNull(VerbrauchsZeile.Item("witterung")) AndAlso VerbrauchsZeile.Item("witterung") = False Then
                            tAuflistungTyp(tZeileAnfangErgebisTyp, tSpalteAnfangErgebisTyp) = "N"
                        ElseIf Not IsDBNull(VerbrauchsZeile.Item("witterung")) AndAlso VerbrauchsZeile.Item("witterung") = True Then
                            tAuflistungTyp(tZeileAnfangErgebisTyp, tSpalteAnfangErgebisTyp) = "J"
                        End If
                        tSpalteAnfangErgebisTyp += 1
                        tSpalteAnfangErgebisTyp += 1
                        ' Column AF shows tSummeTWBTeiflast / tSummeTWBNU, the "G" totals so far,
                        ' or 1 when either is 0.
                        If Not tSummeTWBTeiflast = 0 AndAlso Not tSummeTWBNU = 0 Then
                            tAuflistungTyp(tZeileAnfangErgebisTyp, tSpalteAnfangErgebisTyp) = tSummeTWBTeiflast / tSummeTWBNU
                        Else
                            tAuflistungTyp(tZeileAnfangErgebisTyp, tSpalteAnfangErgebisTyp) = 1
                        End If
                        tSpalteAnfangErgebisTyp += 1
                        ' Column AG is the actual-year HGT over the base-year HGT. Double division
                        ' does not throw, so a base-year HGT of 0 shows Infinity or NaN.
                        tAuflistungTyp(tZeileAnfangErgebisTyp, tSpalteAnfangErgebisTyp) = tSummeHGT / tBasisPotenzial 'hgt anteil
                        tSpalteAnfangErgebisTyp += 1

                        ' Columns AH and AI name the EBB by id and by bezeichnung.
                        tAuflistungTyp(tZeileAnfangErgebisTyp, tSpalteAnfangErgebisTyp) = VerbrauchsZeile.Item("EBB_Id")
                        tSpalteAnfangErgebisTyp += 1
                        tAuflistungTyp(tZeileAnfangErgebisTyp, tSpalteAnfangErgebisTyp) = VerbrauchsZeile.Item("bezeichnung")
                        tSpalteAnfangErgebisTyp += 1

                        ' Column AJ adds the EBB's base-year amount, the raw gmeh sum times
                        ' tVerbrauchsAnpassungsfaktor94, once per EBB, and also to tGSumAJ and
                        ' tKsumAJ. Further rows of the same EBB only set the cell to that same
                        ' amount.
                        If VerbrauchsZeile.Item("ebb_id") <> tLetzteEbbID OrElse tLetzteEbbID = 0 Then
                            tSumGmKonvertJahr += FormatNumber(tMengeSum * tVerbrauchsAnpassungsfaktor94, 2)
                            tDicGesummtsumme("tGSumAJ") += FormatNumber(tMengeSum * tVerbrauchsAnpassungsfaktor94, 2)
                            tDicKsumme("tKsumAJ") += FormatNumber(tMengeSum * tVerbrauchsAnpassungsfaktor94, 2)
                        Else
                            tSumGmKonvertJahr = FormatNumber(tMengeSum * tVerbrauchsAnpassungsfaktor94, 2)
                        End If
                        WriteToZwischenablage(" hochgerechnete menge94:" & tMengeSum & "    summeAj: " & tSumGmKonvertJahr & "    en_art: " & VerbrauchsZeile.Item("en_art") & "   tBasisM2vomHGTJahr: " & tBasisM2Basisjahr)
                        tAuflistungTyp(tZeileAnfangErgebisTyp, tSpalteAnfangErgebisTyp) = tSumGmKonvertJahr
                        tSpalteAnfangErgebisTyp += 1

                        WriteToZwischenablage("zeile 6207 ebb_id" & VerbrauchsZeile.Item("ebb_id") & " tdicgesammtsumme(tgsumak)" & tDicGesummtsumme("tGSumAK"))
                        ' Column AK works the same way with the base-year reference quantity.
                        If VerbrauchsZeile.Item("ebb_id") <> tLetzteEbbID OrElse tLetzteEbbID = 0 Then
                            tSummenSummeJahr += FormatNumber(tBasisM2Basisjahr, 2)
                            tDicGesummtsumme("tGSumAK") += FormatNumber(tBasisM2Basisjahr, 2)
                            tDicKsumme("tKsumAK") += FormatNumber(tBasisM2Basisjahr, 2)
                        Else
                            tSummenSummeJahr = FormatNumber(tBasisM2Basisjahr, 2)
                        End If
                        tAuflistungTyp(tZeileAnfangErgebisTyp, tSpalteAnfangErgebisTyp) = tSummenSummeJahr
                        tSpalteAnfangErgebisTyp += 1
                        ' Column AL is the base-year amount per base-year reference quantity and
                        ' is left blank when either is 0.
                        If Not tSummenSummeJahr = 0 AndAlso Not tSumGmKonvertJahr = 0 Then
                            Dim tSummenSumeAnteil As Double = tSumGmKonvertJahr / tSummenSummeJahr
                            tAuflistungTyp(tZeileAnfangErgebisTyp, tSpalteAnfangErgebisTyp) = tSummenSumeAnteil
                        End If
                        tSpalteAnfangErgebisTyp += 1

                        WriteToZwischenablage("zeile 6229 ebb_id" & VerbrauchsZeile.Item("ebb_id") & " tdicgesammtsumme(tgsumam)" & tDicGesummtsumme("tGSumAM"))
                        ' Column AM uses the extrapolated base-year amount from tSumGmKonvert.
                        If VerbrauchsZeile.Item("ebb_id") <> tLetzteEbbID OrElse tLetzteEbbID = 0 Then
                            tSummenSummeM2Typen += FormatNumber(tSumGmKonvert * tVerbrauchsAnpassungsfaktor94, 2)
                            tDicGesummtsumme("tGSumAM") += FormatNumber(tSumGmKonvert * tVerbrauchsAnpassungsfaktor94, 2)
                            tDicKsumme("tKsumAM") += FormatNumber(tSumGmKonvert * tVerbrauchsAnpassungsfaktor94, 2)
                        Else
                            tSummenSummeM2Typen = FormatNumber(tSumGmKonvert * tVerbrauchsAnpassungsfaktor94, 2)
                        End If
                        tAuflistungTyp(tZeileAnfangErgebisTyp, tSpalteAnfangErgebisTyp) = tSummenSummeM2Typen
                        tSpalteAnfangErgebisTyp += 1

                        WriteToZwischenablage("zeile 6244 ebb_id" & VerbrauchsZeile.Item("ebb_id") & " tdicgesammtsumme(tgsuman)" & tDicGesummtsumme("tGSumAN"))
                        If VerbrauchsZeile.Item("ebb_id") <> tLetzteEbbID OrElse tLetzteEbbID = 0 Then
                            ' Column AN is the CO2 of the base-year amount with the base-year
                            ' factor, rounded to four places.
                            tDicSumme("tSumAn") = FormatNumber(tMengeSum * tVerbrauchsAnpassungsfaktor94 * tCo2EmBasisjahr / 1000, 4)
                            tDicGesummtsumme("tGSumAN") += FormatNumber(tMengeSum * tVerbrauchsAnpassungsfaktor94 * tCo2EmBasisjahr / 1000, 4)
                            tDicKsumme("tKsumAN") += FormatNumber(tMengeSum * tVerbrauchsAnpassungsfaktor94 * tCo2EmBasisjahr / 1000, 4)
                        Else
                            tDicSumme("tSumAn") = FormatNumber(tMengeSum * tVerbrauchsAnpassungsfaktor94 * tCo2EmBasisjahr / 1000, 4)
                        End If
                        tAuflistungTyp(tZeileAnfangErgebisTyp, tSpalteAnfangErgebisTyp) = tDicSumme("tSumAn")
                        tSpalteAnfangErgebisTyp += 1

                        WriteToZwischenablage("zeile 6268 ebb_id" & VerbrauchsZeile.Item("ebb_id") & " tdicgesammtsumme(tgsumao)" & tDicGesummtsumme("tGSumAO"))
                        If VerbrauchsZeile.Item("ebb_id") <> tLetzteEbbID OrElse tLetzteEbbID = 0 Then
                            ' Columns AO and AP multiply the base-year HGT by the current values
                            ' of AK and AM.
                            tDicSumme("tSumAO") = tBasisPotenzial * tSummenSummeJahr
                            tDicGesummtsumme("tGSumAO") += tBasisPotenzial * tSummenSummeJahr
                            tDicKsumme("tKsumAO") += tBasisPotenzial * tSummenSummeJahr
                        Else
                            tDicSumme("tSumAO") = tBasisPotenzial * tSummenSummeJahr
                        End If
                        tAuflistungTyp(tZeileAnfangErgebisTyp, tSpalteAnfangErgebisTyp) = tBasisPotenzial * tSummenSummeJahr
                        tSpalteAnfangErgebisTyp += 1

                        WriteToZwischenablage("zeile 62857 ebb_id" & VerbrauchsZeile.Item("ebb_id") & " tdicgesammtsumme(tgsumap)" & tDicGesummtsumme("tGSumAP"))
                        If VerbrauchsZeile.Item("ebb_id") <> tLetzteEbbID OrElse tLetzteEbbID = 0 Then
                            tDicSumme("tSumAP") = tBasisPotenzial * tSummenSummeM2Typen
                            tDicGesummtsumme("tGSumAP") += tBasisPotenzial * tSummenSummeM2Typen
                            tDicKsumme("tKsumAP") += tBasisPotenzial * tSummenSummeM2Typen
                        Else
                            tDicSumme("tSumAP") = tBasisPotenzial * tSummenSummeM2Typen
                        End If
                        tAuflistungTyp(tZeileAnfangErgebisTyp, tSpalteAnfangErgebisTyp) = tBasisPotenzial * tSummenSummeM2Typen
                        tSpalteAnfangErgebisTyp += 1
                        ' Column AQ is the row's extrapolated amount, the running value of column
                        ' I, times the actual-year HGT. The "=+Sum(AQ…)" formulas in the subtotal
                        ' and total rows add these cells.
                        If VerbrauchsZeile.Item("ebb_id") <> tLetzteEbbID OrElse tLetzteEbbID = 0 Then
                            tDicSumme("tSumAQ") = tVerteilungFernwaermeHGTTWBTeiflast * tSummeHGT
                        Else
                            tDicSumme("tSumAQ") = tVerteilungFernwaermeHGTTWBTeiflast * tSummeHGT
                        End If
                        ' The first data row starts the range of the first subtotal formula.
                        If tLetzteEbbID = 0 Then ' = bedeutet allererste ebbID
                            tBeginnTypZeile = tZeileAnfangErgebisTyp
                        End If
                        If VerbrauchsZeile.Item("en_art") <> tKeyEnergieArt AndAlso tLetzteEbbID <> 0 Then
                            tOperationTypen = "=+Sum(AQ" & tBeginnTypZeile & ":AQ" & tZeileAnfangErgebisTyp & ")"
                            tBeginnTypZeile = tZeileAnfangErgebisTyp
                        End If
                        If VerbrauchsZeile.Item("typ_id") <> tSumTypZeile AndAlso tSumTypZeile <> 0 Then
                            tOperationTypen_k = "=+Sum(AQ" & tEndeTypZeile & ":AQ" & tZeileAnfangErgebisTyp & ")"
                            tEndeTypZeile = tZeileAnfangErgebisTyp
                        End If
                        tAuflistungTyp(tZeileAnfangErgebisTyp, tSpalteAnfangErgebisTyp) = tDicSumme("tSumAQ")
                        tSpalteAnfangErgebisTyp += 1

                        WriteToZwischenablage("Zeile 5723")
                        ' Stored after every per-EBB test of this row, so the next row can tell
                        ' whether it belongs to the same EBB.
                        tLetzteEbbID = VerbrauchsZeile.Item("ebb_id")

                        '       Auflistung der Liegeschaft ID
                        Dim tListeLiegenschafftID As New DataTable
                        ' Looks up the first property linked to the EBB that has no Aufgelassen
                        ' value. Each property's gross and net area is added only once, however
                        ' many rows its EBBs have.
                        Dim tQueryAbfrageMasteridet As String = ""
                        tQueryAbfrageMasteridet &= "select ebbrkv.lieg_id from t_em_ebb_rkv  ebbrkv" & vbNewLine
                        tQueryAbfrageMasteridet &= "left join T_LIEGENSCHAFT lieg on lieg.LIEGID = ebbrkv.LIEG_ID" & vbNewLine
                        tQueryAbfrageMasteridet &= "where ebb_id=" & VerbrauchsZeile.Item("ebb_id") & vbNewLine
                        tQueryAbfrageMasteridet &= "and Aufgelassen is null" & vbNewLine
                        Dim tAuflistungLieg As DataRow = m_datasource.GetFirstRow(tQueryAbfrageMasteridet)
                        If Not tAuflistungLieg Is Nothing Then
                            If Not tListLiegenschaftID.Contains(tAuflistungLieg.Item("lieg_id")) Then
                                tSummeBruttoFläche += FBezugsgroessen.GetBruttoFlaeche(m_datasource, tAuflistungLieg.Item("lieg_id"), tListeLiegenschafftID)
                                tSummeNettoFläche += FBezugsgroessen.GetNettoFlaeche(m_datasource, tAuflistungLieg.Item("lieg_id"), tListeLiegenschafftID, False)
                                ' The property id is also appended in quotes to
                                ' tEbbFlaechenIDList, for example "'17',".
                                tEbbFlaechenIDList &= "'" & tAuflistungLieg.Item("lieg_id") & "',"
                                tListLiegenschaftID.Add(tAuflistungLieg.Item("lieg_id"))
                                WriteToZwischenablage2(tAuflistungLieg.Item("lieg_id"))
                            End If
                        End If

                    Next

                    ' The last block has no following row to close it, so its "K" subtotal and "G"
                    ' total are written here: the counter steps one row, the subtotal goes there,
                    ' and the total goes on the next row.
                    tZeileAnfangErgebisTyp += 1
                    ' Jahressumme und Gesamtsumme
                    tSummengasmantrag = 0
                    For Each tSumBetrag As KeyValuePair(Of String, Double) In tHgtBasisJahr
                        tSummengasmantrag += tSumBetrag.Value
                    Next
                    tSummeGesamtGeb = 0
                    For Each tSumBetrag As KeyValuePair(Of String, Double) In tGesamtGeb
                        tSummeGesamtGeb += tSumBetrag.Value
                    Next
                    ' Example: a block starting at row 10 with the counter at 15 gives
                    ' "=+Sum(AQ10:AQ14)".
                    tOperationTypen_k = "=+Sum(AQ" & tBeginnTypZeile & ":AQ" & (tZeileAnfangErgebisTyp - 1) & ")"

                    If tSumEBB = tbhgtbasis.Value.ToString Then
                        tDicKnotenBasisjahr.Add(tSumTypZeile & "_" & tKeyEnergieArt & "_" & tWitterung, tZeileAnfangErgebisTyp)
                    End If
                    tAuflistungTyp = SchreibenGesamtsumme(tAuflistungTyp, tZeileAnfangErgebisTyp, tSumEBB, tKeyEnergieArt, tBasisPotenzial, tSummeHGT, tSummeTWB_k, tSummeTWBNU_k, tSummeTWBDP_k, tSummeTWBHB_k, tSummeTWBTeiflast_k, tSummeTWBKWK_k, tSummeTWKWK_k, tSummeTWBRO_k, tSummeKWB_k, tSummengasmantrag, tSummeV_k, tSummeKWBNU_k, tSummeKWBDP_k, tSummeKWBHB_k, tSummeKWBTeiflast_k, tSummeKWBKWK_k, tSummeKWKWK_k, tSummeM2KWB_k, tSummeM2KWBNU_k, tSummeM2KWBDP_k, tSummeCO2EMKWKWKWasser_k, tSummeCO2EMEKZStrom_k, tbhgtbasis.Text, tSumTypZeile, tSummeVban_k, tWitterung, tDicKsumme, "K", tOperationTypen_k, tDicKnotenBasisjahr)
                    tZeileAnfangErgebisTyp += 1
                    ' After the subtotal the counter is at 16, so the total's formula ends two
                    ' rows back, again at AQ14.
                    tOperationTypen = "=+Sum(AQ" & tBeginnTypZeile & ":AQ" & (tZeileAnfangErgebisTyp - 2) & ")"
                    tBeginnTypZeile = tZeileAnfangErgebisTyp

                    ' Gesamtsummenzeile
                    If tSumEBB = tbhgtbasis.Value.ToString Then
                        tDicKnotenIstjahr.Add(1000 & "_" & tKeyEnergieArt & "_" & tWitterung, tZeileAnfangErgebisTyp)
                    End If
                    ' The closing "G" total takes the full accumulators and tDicGesummtsumme, like
                    ' the totals written at energy-type changes.
                    tAuflistungTyp = SchreibenGesamtsumme(tAuflistungTyp, tZeileAnfangErgebisTyp, tSumEBB, tKeyEnergieArt, tBasisPotenzial, tSummeHGT, tSummeTWB, tSummeTWBNU, tSummeTWBDP, tSummeTWBHB, tSummeTWBTeiflast, tSummeTWBKWK, tSummeTWKWK, tSummeTWBRO, tSummeKWB, tSummengasmantrag, tSummeV, tSummeKWBNU, tSummeKWBDP, tSummeKWBHB, tSummeKWBTeiflast, tSummeKWBKWK, tSummeKWKWK, tSummeM2KWB, tSummeM2KWBNU, tSummeM2KWBDP, tSummeCO2EMKWKWKWasser, tSummeCO2EMEKZStrom, tbhgtbasis.Text, 1000, tSummeVban, tWitterung, tDicGesummtsumme, "G", tOperationTypen, tDicKnotenIstjahr)

                    ' The last year's sheet is formatted and written like the earlier ones.
                    eSheetRange.Columns("G:G").NumberFormat = "0" & NumberFormatInfo.CurrentInfo.NumberDecimalSeparator & "00"
                    eSheetRange.Columns("J:J").NumberFormat = "0" & NumberFormatInfo.CurrentInfo.NumberDecimalSeparator & "00"
                    eSheetRange.Columns("M:M").NumberFormat = "0" & NumberFormatInfo.CurrentInfo.NumberDecimalSeparator & "00"
                    eSheetRange.Columns("Z:Z").NumberFormat = "0" & NumberFormatInfo.CurrentInfo.NumberDecimalSeparator & "00"
                    eSheetRange.Range("A1:AZ" & tAnzahlZeilen & "").Value2 = tAuflistungTyp
                    eSheetRange.Columns("A:AZ").EntireColumn.AutoFit()

                    'Namen des Datensheet speichern
                    If tSumEBB <> 0 Then
                        eSheetRange.Name = tSumEBB
                    End If

                    ' Automatic calculation and an explicit Calculate give the formulas written by
                    ' SchreibenGesamtsumme their values before the formatting and sorting read the
                    ' sheet.
                    eApplikation.Calculation = Excel.XlCalculation.xlCalculationAutomatic
                    Dim iCount As Integer = 0
                    eApplikation.Calculate()
                    WriteToProgressbar(tFormProgressbar, "", "Daten im Excel werden aktuallisiert")

                    Dim tSummeM2kwb_GebaEbbs As New Dictionary(Of Integer, Double)
                    Dim tAbfrageBruttoNettoFläche As New Dictionary(Of Integer, Double)

                    ' In "G" mode the area query covers the full list, which is all EBBs when
                    ' nothing was selected. "K" mode uses m_EbbID as built above.
                    If tKnotenreportOderGebäudepool = "G" Then
                        m_EbbID = tAlllistungEbbIDList
                    End If
                    ' M2AbfrageGesamt returns values keyed by the year as text. Only the end
                    ' year's entry is passed on to the formatting, or Nothing when it is missing.
                    tAbfrageBruttoNettoFläche = M2AbfrageGesamt(m_datasource, m_EbbID, tbendjahr.Value.ToString, tSummeM2kwb_GebaEbbs)

                    If tKnotenreportOderGebäudepool = "G" Then
                        If tAbfrageBruttoNettoFläche.ContainsKey(tbendjahr.Value.ToString) Then
                            FormatierungGebaeudepoolbericht(eApplikation, eSheetRange, tSheetRangeAuchV, tSummeBruttoFläche, tSummeNettoFläche, tAbfrageBruttoNettoFläche(tbendjahr.Value.ToString))
                        Else
                            FormatierungGebaeudepoolbericht(eApplikation, eSheetRange, tSheetRangeAuchV, tSummeBruttoFläche, tSummeNettoFläche, Nothing)
                        End If
                        ' After formatting, AusblendenExcelBlaetter receives the same mode letter
                        ' as the formatting step.
                        AusblendenExcelBlaetter(eSheetRange, eApplikation, "G")

                    ElseIf tKnotenreportOderGebäudepool = "K" Then
                        If tAbfrageBruttoNettoFläche.ContainsKey(tbendjahr.Value.ToString) Then
                            FormatierungKnotenbericht(eApplikation, eSheetRange, tSheetRangeAuchV, tSummeBruttoFläche, tSummeNettoFläche, iCount, tAbfrageBruttoNettoFläche(tbendjahr.Value.ToString))
                        Else
                            FormatierungKnotenbericht(eApplikation, eSheetRange, tSheetRangeAuchV, tSummeBruttoFläche, tSummeNettoFläche, iCount, Nothing)
                        End If
                        AusblendenExcelBlaetter(eSheetRange, eApplikation, "K")
                    End If
                    ' Messages collected in m_ListEbbID and m_listTM2 during the run are shown
                    ' here.
                    AusgabeFehlermeldungen(m_ListEbbID, m_listTM2, tFormProgressbar)

                    tFormProgressbar.ProgressBar1.Value = 0
                    eApplikation.WindowState = Excel.XlWindowState.xlMaximized
                    ' The end year's column is looked up once, and each category below is sorted
                    ' by it.
                    Dim tSpalteTodo As String = GetColumnName(tbendjahr.Value.ToString)

                    ExcelErgebnisseSortieren(eApplikation, eSheetRange, tSheetRangeAuchV, iCount, "EKZ-Wärme", tSpalteTodo)
                    ExcelErgebnisseSortieren(eApplikation, eSheetRange, tSheetRangeAuchV, iCount, "EKZ-Strom", tSpalteTodo)
                    ExcelErgebnisseSortieren(eApplikation, eSheetRange, tSheetRangeAuchV, iCount, "KZ-Wasser", tSpalteTodo)
                    ExcelErgebnisseSortieren(eApplikation, eSheetRange, tSheetRangeAuchV, iCount, "CO2", tSpalteTodo)
                    ExcelErgebnisseSortieren(eApplikation, eSheetRange, tSheetRangeAuchV, iCount, "M2", tSpalteTodo)
                    ExcelErgebnisseSortieren(eApplikation, eSheetRange, tSheetRangeAuchV, iCount, "HGT", tSpalteTodo)
                    ExcelErgebnisseSortieren(eApplikation, eSheetRange, tSheetRangeAuchV, iCount, "KKZ-Wärme", tSpalteTodo)
                    ExcelErgebnisseSortieren(eApplikation, eSheetRange, tSheetRangeAuchV, iCount, "KKZ-Strom", tSpalteTodo)
                    ExcelErgebnisseSortieren(eApplikation, eSheetRange, tSheetRangeAuchV, iCount, "KKZ-Wasser", tSpalteTodo)

                    ' The template needs a sheet named "Poolübersicht"; it is selected as the view
                    ' shown at the end.
                    eSheetRange = eApplikation.Worksheets("Poolübersicht")
                    eSheetRange.Select()
                    ' The culture is restored before the message box, and the Finally block sets
                    ' it again.
                    Threading.Thread.CurrentThread.CurrentCulture = aktuelleRegionseinstellung
                    ' TopMost is raised while the message is open and then set to False, whatever
                    ' chkVordergrund says.
                    TopMost = True
                    MsgBox("Erfolgreich", MsgBoxStyle.Information)
                    TopMost = False

                Else
                    MsgBox("Keine Vorlage vorhanden!", MsgBoxStyle.Exclamation)
                End If
            End If

        Catch ex As Exception
            ' Any error, whether from a query, a missing worksheet or Excel itself, ends the
            ' report with this message. Excel keeps whatever was written up to that point.
            MsgBox("Fehler beim Report. " & ex.Message, MsgBoxStyle.Critical)
        Finally
            ' Runs on every exit path, including the early end when the dates are rejected.
            Threading.Thread.CurrentThread.CurrentCulture = tUrspruenglicheKultur
        End Try
    End Sub

End Class
