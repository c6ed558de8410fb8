' Builds an energy report in Excel from a workbook template. Each sheet is read as a 2D array,
' filled through SQL queries on m_datasource for the buildings in m_EbbID and the chosen year
' range, and written back in one assignment. The first sheet receives one row per consumption
' record, with annualised and weather-corrected quantities, costs, CO2 amounts and group and unit
' labels. The second sheet receives yearly sums plus SUMPRODUCT formulas that refer to the first
' sheet by the name Grunddaten, so that sheet is renamed before they are written. The third sheet
' gets the property's address, meter list, floor areas and a title photo, and sheets four to
' fourteen get a year column with surplus template rows deleted.
Imports TORTERIO.XMLStructure
Imports Microsoft.Office.Interop
Imports System.IO
Imports Secure.Interface
Imports System.Globalization
Imports System.Threading

Partial Public Class FReport
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Everything the report needs comes from form controls and fields: the years from tbStartjahr
    ''' and tbendjahr, the base year from tbhgtbasis, the selections in cbEmission, cbgruppe and
    ''' cbEinheit, and the building ids in m_EbbID. Any exception in the body reaches the outer
    ''' Catch and is passed to LogHandler.ShowError, after which the Finally block resets the thread
    ''' culture.
    ''' </summary>
    Private Sub ebbReport()
        ' The caller's culture is saved before the switch to en-US further down, so the Finally
        ' block can restore it whether the method ends normally, through the error log or through
        ' the missing-template message.
        Dim currentCulture As CultureInfo = Thread.CurrentThread.CurrentCulture
        Try


            'Rowcount
            Dim Rowcount = 1
            ' CInt throws on non-numeric input, which ends the run in the outer Catch before any
            ' query. Formatting with the invariant culture yields plain digits such as "2019"
            ' without group separators, which matters because both strings are pasted into SQL as
            ' quoted year literals.
            Dim startjahr As String = CInt(tbStartjahr.Text).ToString(CultureInfo.InvariantCulture)
            Dim endjahr As String = CInt(tbendjahr.Text).ToString(CultureInfo.InvariantCulture)
            Dim strSQL As String
            ' The main query yields one row per consumption record of each meter, enriched with
            ' building, energy carrier, supplier and building type data. Because the where clause
            ' tests vb.jahr, only meters with records inside the year range produce rows even
            ' though t_em_verbrauch is left joined.
            strSQL = "select zae.ebb_id,t_em_ebb.bezeichnung,zae.zaehler_nr,zae.zaehler_id,zae.zaehler_periode, t_em_energie.name, t_em_energie.en_art,vb.zeit_von,vb.zeit_bis,vb.gmeh,vb.gmko,vb.jahr,versorg.GasHeizwertVerbrauchsAnpassungsfaktor,t_em_ebb.ADRHG as ort " & vbNewLine
            strSQL &= ",zae.zaehl_ja as Zaehler_EKZ, zae.zaehl_me_ja as Zaehler_Mengenermittlung, wetterabhaengig as witterung , t_em_ebb.typ_id,t_em_ebbtyp.typbezeichnung as typbez,fo_vergleich,mengeneinheit,co2,zae.energietraeger,versorg.versorger_id,t_em_energie.name as energietraegername,t_em_energie.kurzbez as energietraegernamekurz,t_em_energie.ent_id" & vbNewLine
            strSQL &= " from t_em_zaehler zae left join t_em_ebb on zae.ebb_id = t_em_ebb.ebb_id " & vbNewLine
            strSQL &= " left join t_em_energie on zae.energietraeger = t_em_energie.ent_id " & vbNewLine
            strSQL &= " left join t_em_verbrauch vb on vb.zaehler_id = zae.zaehler_id and vb.ebb_id = t_em_ebb.ebb_id " & vbNewLine

            ' These inner joins keep only meters whose supplier exists in t_em_versorger and
            ' buildings whose typ_id exists in t_em_ebbtyp.
            strSQL &= " inner join t_em_versorger versorg on versorg.versorger_id = zae.versorger_id " & vbNewLine
            strSQL &= " inner join t_em_ebbtyp on t_em_ebb.typ_id = t_em_ebbtyp.typ_id left join t_em_tarif on vb.tarif_id = t_em_tarif.tarif_id " & vbNewLine
            ' m_EbbID is inserted verbatim as the IN list, so it must already be a comma-separated
            ' list of ids. The years are compared as quoted strings, which orders four-digit years
            ' correctly, for example '2009' < '2010'.
            strSQL &= " where zae.ebb_id in (" & m_EbbID & ")  and vb.jahr >= '" & startjahr & "' and vb.jahr <= '" & endjahr & "'" & vbNewLine
            ' The sort order carries meaning: the loop below resets its running sums when en_art
            ' changes, so records of the same building, year and energy kind have to arrive
            ' together, with each meter's records ordered by zeit_von.
            strSQL &= " order by zae.ebb_id,jahr,t_em_energie.en_art,wetterabhaengig,zae.sortierung,t_em_energie.ent_id,zae.zaehler_id,zeit_von"


            Dim tblEbbData As DataTable = m_datasource.RunQuery(strSQL)


            Dim xrow As Integer


            ' The first sheet is handled as one array over A1:AZ{Rowcount}. Row 1 holds headings
            ' and data starts at row 2, so the array needs at least Rows.Count + 1 rows; the 30
            ' extra rows leave spare room. With 100 records the range is A1:AZ130.
            Rowcount = tblEbbData.Rows.Count + 30

            ' When the template is missing, the query above has already run, but nothing is
            ' written and only the message in the Else branch appears.
            Dim excelpfadvorlage As String = Path.Combine(TORTERIO.PlugInLib.PlugInManager.AppDataPath, "Templates\EnergieReportVorlage.xlt")

            If File.Exists(excelpfadvorlage) Then
                ' FormatNumber and Date.ToString below follow the thread culture, so under en-US a
                ' value of 1234.5 is written as "1,234.50" and dates appear in US order, whatever
                ' the user's own settings are.
                Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")


                Dim m_excalapp As Excel.Application
                ' A new Excel instance is started by late binding and made visible; the method
                ' never closes it, so the filled workbook stays open for the user afterwards.
                m_excalapp = CreateObject("Excel.Application", "")
                m_excalapp.Visible = True
                m_excalapp.Workbooks.Open(excelpfadvorlage)

                '----------------------------Daten einfügen-----------------------------------------
                Dim m_excalsheet As Excel.Worksheet = m_excalapp.Worksheets.Item(1)


                Dim Zielspalte = m_excalsheet.Range("A1").Column

                m_excalapp.WindowState = Excel.XlWindowState.xlMinimized


                'Anzahl Spalten

                Dim excelRow As Integer = 2
                ' Arrays returned by Range.Value2 are 1-based in both dimensions, so index (r, c)
                ' is sheet row r and column c. Zaehltabelle = 1 is column A, and xrow2 starts at
                ' row 2, right under the headings.
                Dim Zaehltabelle As Integer = 1
                Dim xrow2 As Integer = excelRow
                Dim xcol As Integer = Zaehltabelle
                ' These values are declared outside the loop and carry over between records. Each
                ' pass reassigns Bezugsgroesse, Co2Faktor, EnergieGruppe, EnergieGruppeName,
                ' EinheitBez and EinheitFaktor before they are written, while en_art holds the
                ' previous record's energy kind for the reset check.
                Dim Bezugsgroesse As Double = 1
                Dim ort As String = ""
                Dim Co2Faktor As Double = 0
                Dim EnergieGruppe As String = ""
                Dim EnergieGruppeName As String = ""
                Dim EinheitBez As String = ""
                Dim EinheitFaktor As String = ""
                Dim en_art As String = ""


                ' Text format on columns A and B makes Excel store the property and object ids
                ' written there as text instead of turning them into numbers.
                m_excalsheet.Columns("A:A").NumberFormat = "@"
                m_excalsheet.Columns("B:B").NumberFormat = "@"


                'Überschriftenzeile
                Dim arrValues As System.Array
                Dim glko, gZeiten As Double


                arrValues = m_excalsheet.UsedRange.Value2
                ' The array is read from the sheet rather than created, so any cell the loop
                ' leaves unwritten keeps the template's content when the array is written back.
                ' A1:AZ spans 52 columns, exactly the number filled per record below.
                arrValues = m_excalsheet.Range("A1:AZ" & Rowcount).Value2
                arrValues = UeberschriftEBB(arrValues, xcol)


                ' glko and gZeiten accumulate the adjusted quantity and the costs of consecutive
                ' records of one meter span. They are cleared when the energy kind changes, or
                ' after the closing record of a span has been annualised.
                glko = 0
                gZeiten = 0


                For Each rowresult As DataRow In tblEbbData.Rows

                    Dim lieg_id As String = ""
                    Dim obj_id As String = ""
                    Dim pdcarrier As String = ""
                    Dim wirtschkdr As String = ""
                    Dim verssname As String = ""
                    Dim objbez As String = ""
                    Dim strasse As String = ""

                    ' On the first record en_art is still empty, so no reset happens; afterwards
                    ' it holds the previous record's energy kind, stored at the end of each pass.
                    If rowresult.Item("en_art") <> en_art AndAlso en_art <> String.Empty Then
                        glko = 0
                        gZeiten = 0
                    End If

                    ' The seven empty locals are passed to GetLiegIDObjIDByEbbID with the building
                    ' id and are written unchanged to columns A, B and AM to AQ further down.
                    GetLiegIDObjIDByEbbID(rowresult.Item("ebb_id"), lieg_id, obj_id, pdcarrier, wirtschkdr, verssname, objbez, strasse)

                    ' Bezugsgroesse2 is looked up per building and year and goes to column AG;
                    ' multiplied by the building's degree days HGT, it also fills column AH.
                    Dim Bezugsgroesse2 As Double = AbfrageBezugsgroesse(m_datasource, rowresult.Item("ebb_id"), rowresult.Item("jahr"), 1)

                    ' The supplier-specific factor for this year, carrier and the emission type
                    ' chosen in cbEmission takes precedence. The value 999999 set in the inner
                    ' Else marks that no factor was found at either level, and it is tested again
                    ' when the CO2 columns are written.
                    Dim select_co2_covebb As String = "select faktor from t_em_emission_versorger where versorger_id=" & rowresult.Item("versorger_id") & " and jahr='" & rowresult.Item("jahr") & "' and ent_id=" & rowresult.Item("energietraeger") & _
                        " and em_id=" & cbEmission.SelectedValue

                    Dim tblCo2 As DataTable = m_datasource.RunQuery(select_co2_covebb)

                    If tblCo2.Rows.Count > 0 Then
                        Co2Faktor = tblCo2.Rows(0).Item("faktor")
                    Else
                        'Co2 Faktor fehlt beim Versorger also Standardfaktoren. 
                        Dim select_co2 = "select faktor from t_em_emission where ent_id=" & rowresult.Item("energietraeger") & " and jahr='" & rowresult.Item("jahr") & "' and em_id=" & cbEmission.SelectedValue

                        Dim tblco2raw As DataTable = m_datasource.RunQuery(select_co2)

                        If tblco2raw.Rows.Count > 0 Then
                            Co2Faktor = tblco2raw.Rows(0).Item("faktor")
                        Else
                            Co2Faktor = 999999
                        End If


                    End If
                    EnergieGruppeName = cbgruppe.SelectedText
                    ' The group lookup joins the group definitions with their members for this
                    ' carrier and the group chosen in cbgruppe. When no row matches, both group
                    ' columns are written empty.
                    Dim selectenergiegruppe As String = "select name,grp.kbez from t_em_energie_gruppe_def grpdef inner join t_em_energie_gruppe  grp on grpdef.id = grp.gid and ent_id=" & rowresult.Item("energietraeger") & " and gid=" & cbgruppe.SelectedValue

                    Dim tblgruppedefinition As DataTable = m_datasource.RunQuery(selectenergiegruppe)

                    If tblgruppedefinition.Rows.Count > 0 Then
                        With tblgruppedefinition.Rows(0)
                            EnergieGruppe = .Item("kbez").ToString
                            EnergieGruppeName = .Item("name").ToString
                        End With
                    Else
                        EnergieGruppe = ""
                        EnergieGruppeName = ""
                    End If

                    EinheitBez = cbEinheit.SelectedText

                    ' The same pattern applies to the unit selected in cbEinheit: a matching row
                    ' supplies the unit label and its conversion factor as text, and a missing row
                    ' leaves both empty. The factor is only written out and is not applied to any
                    ' quantity in this method.
                    Dim selectEinheit As String = "select name,einheiten.faktor,einheiten.einheit from t_em_energie_einheiten_def einheitendef inner join t_em_energie_einheiten  einheiten on einheitendef.id = einheiten.eid and ent_id=" & rowresult.Item("energietraeger") & " and eid=" & cbEinheit.SelectedValue
                    Dim tblGruppedef As DataTable = m_datasource.RunQuery(selectEinheit)

                    If tblGruppedef.Rows.Count > 0 Then
                        With tblGruppedef.Rows(0)
                            EinheitBez = .Item("einheit").ToString
                            EinheitFaktor = .Item("faktor").ToString
                        End With
                    Else
                        EinheitBez = ""
                        EinheitFaktor = ""
                    End If


                    Dim GradTageEBB As Double = 0
                    Dim HGT As Double = 0
                    Dim cleanhg As Double = 0
                    Dim HGTOrt As String = ""
                    Dim glkoJahr As Double = 0
                    Dim de As Double = 0
                    ' FaktorWitterungsbereinigung starts at 1, meaning no weather correction.
                    ' GradTageEBB stays 0 unless the weather-dependent branch below runs, and with
                    ' 0 the factor columns AC and AF are left unwritten.
                    Dim FaktorWitterungsbereinigung As Double = 1
                    Dim GradtageBasis As Double = 0

                    ort = ""
                    ' Three degree-day totals are fetched: HGT for the building's own ort and
                    ' year, cleanhg for the location returned by GetOrt4HGT, and GradtageBasis for
                    ' the ort in the base year typed into tbhgtbasis. cleanhg is the target value
                    ' of the weather correction, and HGTOrt also supplies the monthly values used
                    ' below.
                    HGTOrt = GetOrt4HGT(rowresult.Item("ort"), rowresult.Item("jahr"), m_datasource)

                    HGT = AbfrageHGTEBB_Jahreswert(rowresult.Item("ort"), rowresult.Item("jahr"), m_datasource)
                    cleanhg = AbfrageHGTEBB_Jahreswert(HGTOrt, rowresult.Item("jahr"), m_datasource)

                    GradtageBasis = AbfrageHGTEBB_Jahreswert(rowresult.Item("ort"), tbhgtbasis.Text, m_datasource)

                    Dim VBZeitVon As Date
                    Dim VBZeitBis As Date
                    ' The record's own period is converted here for output columns M and N. The
                    ' span used for day counting is determined separately below and can be wider.
                    VBZeitVon = FVerbrauchEdit.DatumWandlungToDate(rowresult.Item("zeit_von"))
                    VBZeitBis = FVerbrauchEdit.DatumWandlungToDate(rowresult.Item("zeit_bis"))

                    ' The supplier's gas adjustment factor is applied only when it is present, the
                    ' year is 2004 or earlier and the carrier id is 6; every other record uses 1.
                    ' The year test compares strings, which works for four-digit years: "2003" <=
                    ' "2004" holds, "2005" does not.
                    If IsDBNull(rowresult.Item("GasHeizwertVerbrauchsAnpassungsfaktor")) = False Then
                        If rowresult.Item("jahr") <= "2004" AndAlso rowresult.Item("energietraeger") = 6 Then
                            Bezugsgroesse = rowresult.Item("GasHeizwertVerbrauchsAnpassungsfaktor")
                        Else
                            Bezugsgroesse = 1
                        End If
                    Else
                        Bezugsgroesse = 1
                    End If

                    ' tagejahr is the target length for annualising: 365, or 366 when
                    ' EMMain.IsSchaltjahr reports a leap year.
                    Dim tagejahr As Integer = 365

                    If EMMain.IsSchaltjahr(rowresult.Item("jahr")) Then
                        tagejahr = 366
                    End If

                    ' glkoJahr starts as this record's quantity times the adjustment factor, so
                    ' gmeh 1000 with factor 0.95 gives 950. It is replaced by the annualised span
                    ' total only on the closing record of a span.
                    glkoJahr = rowresult.Item("gmeh") * Bezugsgroesse
                    de = rowresult.Item("gmko")
                    'Zuerst die Umrechnung in 365 Tage und dann in der nächsten Anfrage wieder auf Gesamttage 

                    Dim glkoGesamtjahr As Double = 1


                    Dim ErsterTag As Date
                    Dim LetzterTag As Date

                    Dim Tageanzahl As Integer = 0

                    LetzterTag = Nothing
                    ErsterTag = Nothing


                    ' The span of a meter includes its predecessor and successor meters in the
                    ' same year, so a meter exchanged mid-year is annualised over the combined
                    ' period instead of each part separately.
                    Dim Nachfolgezähleridstr As String = ""

                    Dim vorgängerzaehlerid As String = ""

                    'Zeiten von Nachfolger- und Vorgängerzähler abfragen
                    Nachfolgezähleridstr = GetNachfolgezaehler(m_datasource, rowresult.Item("zaehler_id"), ort, rowresult.Item("jahr"))
                    vorgängerzaehlerid = GetVorgaengerzaehler(m_datasource, rowresult.Item("zaehler_id"), rowresult.Item("jahr"))
                    ' The ids returned by GetNachfolgezaehler and GetVorgaengerzaehler are placed
                    ' into the IN list as they are, next to the quoted current id, so they must
                    ' come back as ready SQL list items. Ordering by period start lets the first
                    ' row open and the last row close the span.
                    strSQL = "select zeit_von,zeit_bis,jahr from t_em_verbrauch where zaehler_id in('" & rowresult.Item("zaehler_id") & "', " & Nachfolgezähleridstr & " , " & vorgängerzaehlerid & " ) and jahr=" & rowresult.Item("jahr") & " order by zeit_von,zeit_bis"


                    Dim dtVerbr As DataTable = m_datasource.RunQuery(strSQL)

                    Dim zaehler As Integer = 0

                    Dim ErsterTagtmp As String = ""
                    Dim LetzterTagtmp As String = ""


                    ' Only the start of the first period and the end of the last period are kept,
                    ' as strings; with a single row both come from that row.
                    For Each VergleichsVerbr As DataRow In dtVerbr.Rows
                        If zaehler = 0 Then
                            ErsterTagtmp = VergleichsVerbr.Item("zeit_von").ToString
                            If dtVerbr.Rows.Count = 1 Then
                                LetzterTagtmp = VergleichsVerbr.Item("zeit_bis").ToString
                            End If
                        ElseIf zaehler = dtVerbr.Rows.Count - 1 Then

                            LetzterTagtmp = VergleichsVerbr.Item("zeit_bis").ToString
                        End If

                        zaehler += 1
                    Next
                    ' With several periods the span runs from the earliest start to the latest end
                    ' across all linked meters; with one period or none, the record's own dates
                    ' are used. With no rows LetzterTagtmp stays empty, so the closing test below
                    ' never matches.
                    If dtVerbr.Rows.Count > 1 Then
                        ErsterTag = FVerbrauchEdit.DatumWandlungToDate(ErsterTagtmp)
                        LetzterTag = FVerbrauchEdit.DatumWandlungToDate(LetzterTagtmp)
                    Else
                        ErsterTag = FVerbrauchEdit.DatumWandlungToDate(rowresult.Item("zeit_von"))
                        LetzterTag = FVerbrauchEdit.DatumWandlungToDate(rowresult.Item("zeit_bis"))
                    End If

                    ' The record is added to the running sums before it is known whether it closes
                    ' the span, so a span's earlier records all count toward the total computed on
                    ' its last one.
                    glko += glkoJahr
                    gZeiten += de

                    ' Both ends count, so 1 January to 31 December of a non-leap year gives 365,
                    ' and 15 March to 31 December gives 292.
                    Tageanzahl = DateDiff(DateInterval.Day, ErsterTag, LetzterTag) + 1
                    ' Only the record whose zeit_bis equals the span's last end date annualises
                    ' the accumulated sums. On earlier records of the span this block is skipped
                    ' and glko and gZeiten keep growing. The raw database value is compared with
                    ' the string taken from dtVerbr.
                    If rowresult.Item("zeit_bis") = LetzterTagtmp Then
                        ' Records flagged as not weather-dependent are scaled linearly to the
                        ' whole year: 8000 accumulated over 292 days gives 8000 × 365 / 292 =
                        ' 10000. A span of exactly tagejahr days keeps the sum unchanged. A null
                        ' flag skips this branch and falls through to the weather-dependent cases.
                        If IsDBNull(rowresult.Item("witterung")) = False AndAlso rowresult.Item("witterung") = False Then
                            If Not Tageanzahl = tagejahr Then


                                glkoGesamtjahr = tagejahr / Tageanzahl
                                glkoJahr = glko * glkoGesamtjahr

                            Else
                                glkoJahr = glko
                                glkoGesamtjahr = 1
                            End If

                        ElseIf ErsterTag.Day = 1 AndAlso ErsterTag.Month = 1 AndAlso LetzterTag.Day = 31 AndAlso LetzterTag.Month = 12 Then
                            glkoGesamtjahr = 1
                            glkoJahr = glko
                        Else
                            ' Otherwise the degree days of the actual span are summed from a
                            ' prorated first month, a prorated last month and the months in
                            ' between, all for HGTOrt. The accumulated quantity is then multiplied
                            ' by cleanhg divided by that total.
                            Dim ersterMonatHGT As Double = 0
                            Dim letzterMonatHGT As Double = 0

                            ' A span starting on 10 April and ending in a later month takes (30 −
                            ' 10 + 1) / 30 = 0.7 of April's degree days. If it also ends in April,
                            ' say on 20 April, Tage is the end day and the share is (20 − 10 + 1)
                            ' / 30 = 11/30.
                            If ErsterTag.Day <> 1 Then
                                'Wegen größere Genauigkeit auf tage heruntergebrochen 
                                Dim Tage As Integer = 0
                                If ErsterTag.Month = LetzterTag.Month AndAlso ErsterTag.Year = LetzterTag.Year Then
                                    Tage = LetzterTag.Day
                                Else
                                    Tage = DateTime.DaysInMonth(ErsterTag.Year, ErsterTag.Month)
                                End If
                                Dim tagefaktor As Double = (Tage - ErsterTag.Day + 1) / DateTime.DaysInMonth(ErsterTag.Year, ErsterTag.Month)
                                ersterMonatHGT = GetMonatsHGTByOrtJahrMonat(HGTOrt, ErsterTag.Year, ErsterTag.Month, m_datasource) * tagefaktor

                            End If

                            ' A partial last month is added only when the span ends before the
                            ' month's last day and crosses a month boundary; ending on 15
                            ' September adds 15 / 30 of September. A span inside one month that
                            ' starts on the 1st therefore gets 0 degree days and stays
                            ' uncorrected.
                            If Not IstLetzterTagImMonat(LetzterTag) Then

                                If Not (ErsterTag.Month = LetzterTag.Month AndAlso ErsterTag.Year = LetzterTag.Year) Then

                                    Dim tageimmonat As Integer = DateTime.DaysInMonth(LetzterTag.Year, LetzterTag.Month)

                                    Dim tagefaktor As Double = LetzterTag.Day / tageimmonat
                                    letzterMonatHGT = GetMonatsHGTByOrtJahrMonat(HGTOrt, LetzterTag.Year, LetzterTag.Month, m_datasource) * tagefaktor
                                End If

                            End If

                            Dim MomatsHGTBeruecksichtigendesHGT As Double = 0

                            ' The months in between come from BerechnungHGTEBB_Monat_Reduziert
                            ' only when the span reaches into another month; for a span inside one
                            ' month this part stays 0.
                            If Not (ErsterTag.Month = LetzterTag.Month AndAlso ErsterTag.Year = LetzterTag.Year) Then


                                MomatsHGTBeruecksichtigendesHGT = BerechnungHGTEBB_Monat_Reduziert(ErsterTag, LetzterTag, HGTOrt, m_datasource)


                            End If


                            ' A total of 0, for example when no monthly degree days are stored for
                            ' HGTOrt, leaves the sum uncorrected instead of dividing by zero.
                            GradTageEBB = ersterMonatHGT + letzterMonatHGT + MomatsHGTBeruecksichtigendesHGT

                            If GradTageEBB = 0 Then
                                FaktorWitterungsbereinigung = 1
                                glkoJahr = glko
                            Else
                                ' Example: cleanhg 3500, GradTageEBB 2800 and glko 10000 give a
                                ' factor of 1.25 and glkoJahr 12500.
                                FaktorWitterungsbereinigung = cleanhg / GradTageEBB
                                glkoJahr = FaktorWitterungsbereinigung * glko
                            End If


                        End If

                        ' After annualising, the quantity sum is cleared, and glkoGesamtjahr is
                        ' recomputed as tagejahr / Tageanzahl in every branch. Costs are therefore
                        ' scaled linearly without weather correction: 2000 over 292 days become
                        ' 2000 × 365 / 292 = 2500.
                        glko = 0


                        glkoGesamtjahr = tagejahr / Tageanzahl



                        de = gZeiten * glkoGesamtjahr
                        gZeiten = 0

                    End If


                    ' Columns are written strictly left to right by incrementing xcol, from A
                    ' (lieg_id) through AY (cleanhg), plus AZ for the annualised costs. The second
                    ' sheet's formulas address H (year), I (energy kind), Q (adjusted quantity), W
                    ' (J/N flag) and AB (annualised quantity) by letter, so moving or inserting a
                    ' column here means changing those formulas too.
                    xcol = Zaehltabelle


                    arrValues(xrow2, xcol) = lieg_id

                    xcol += 1
                    arrValues(xrow2, xcol) = obj_id
                    xcol += 1
                    arrValues(xrow2, xcol) = rowresult.Item("typ_id")
                    xcol += 1
                    arrValues(xrow2, xcol) = rowresult.Item("typbez")

                    xcol += 1
                    arrValues(xrow2, xcol) = rowresult.Item("Ebb_id")
                    xcol += 1
                    arrValues(xrow2, xcol) = rowresult.Item("Bezeichnung")
                    xcol += 1
                    arrValues(xrow2, xcol) = rowresult.Item("zaehler_nr")
                    xcol += 1
                    arrValues(xrow2, xcol) = rowresult.Item("jahr")
                    xcol += 1
                    arrValues(xrow2, xcol) = rowresult.Item("en_art")
                    xcol += 1
                    arrValues(xrow2, xcol) = rowresult.Item("ent_id")
                    xcol += 1
                    arrValues(xrow2, xcol) = rowresult.Item("energietraegernamekurz").ToString
                    xcol += 1
                    arrValues(xrow2, xcol) = rowresult.Item("energietraegername").ToString

                    xcol += 1
                    arrValues(xrow2, xcol) = VBZeitVon.ToString
                    xcol += 1
                    arrValues(xrow2, xcol) = VBZeitBis.ToString
                    xcol += 1
                    ' FormatNumber returns a string rounded to two decimals in the current en-US
                    ' format, so these cells receive strings such as "1,234.50" rather than the
                    ' raw number.
                    arrValues(xrow2, xcol) = FormatNumber(rowresult.Item("gmeh"), 2, Microsoft.VisualBasic.TriState.UseDefault, Microsoft.VisualBasic.TriState.UseDefault, Microsoft.VisualBasic.TriState.UseDefault)
                    xcol += 1
                    arrValues(xrow2, xcol) = (Bezugsgroesse)

                    xcol += 1
                    arrValues(xrow2, xcol) = FormatNumber((rowresult.Item("gmeh") * Bezugsgroesse), 2, Microsoft.VisualBasic.TriState.UseDefault, Microsoft.VisualBasic.TriState.UseDefault, Microsoft.VisualBasic.TriState.UseDefault)
                    xcol += 1
                    arrValues(xrow2, xcol) = FormatNumber(rowresult.Item("gmko"), 2, Microsoft.VisualBasic.TriState.UseDefault, Microsoft.VisualBasic.TriState.UseDefault, Microsoft.VisualBasic.TriState.UseDefault)
                    xcol += 1
                    ' Column S divides the record's quantity by fo_vergleich from the energy table
                    ' and is rounded like the other quantity columns.
                    arrValues(xrow2, xcol) = FormatNumber(rowresult.Item("gmeh") / rowresult.Item("fo_vergleich"), 2, Microsoft.VisualBasic.TriState.UseDefault, Microsoft.VisualBasic.TriState.UseDefault, Microsoft.VisualBasic.TriState.UseDefault)


                    xcol += 1
                    arrValues(xrow2, xcol) = rowresult.Item("mengeneinheit")
                    xcol += 1
                    arrValues(xrow2, xcol) = rowresult.Item("zaehler_ekz")
                    xcol += 1
                    arrValues(xrow2, xcol) = rowresult.Item("zaehler_mengenermittlung")

                    xcol += 1
                    ' The J/N flag in column W uses the same mapping as column F on the second
                    ' sheet (true gives J, false or null gives N), which is what lets the
                    ' SUMPRODUCT criteria match.
                    If IsDBNull(rowresult.Item("witterung")) = False Then
                        If rowresult.Item("witterung") = False Then
                            arrValues(xrow2, xcol) = "N"
                        ElseIf rowresult.Item("witterung") = True Then
                            arrValues(xrow2, xcol) = "J"

                        End If
                    Else
                        arrValues(xrow2, xcol) = "N"

                    End If
                    xcol += 1
                    arrValues(xrow2, xcol) = ErsterTag.ToString
                    xcol += 1
                    arrValues(xrow2, xcol) = LetzterTag.ToString
                    xcol += 1
                    arrValues(xrow2, xcol) = Tageanzahl
                    xcol += 1
                    ' ort was cleared for this record and passed to GetNachfolgezaehler; whatever
                    ' value it holds afterwards appears in column AA.
                    arrValues(xrow2, xcol) = ort
                    xcol += 1
                    ' Column AB carries the annualised quantity and column AZ, at xcol + 24, the
                    ' annualised costs. Where a span has several records, only the closing record
                    ' gets both values; the earlier ones get 0 in AB and leave AZ as read from the
                    ' template, so summing AB per year and energy kind counts each span once. A
                    ' glkoJahr of 0 writes the raw gmeh instead.
                    If glkoJahr = 0 Then
                        arrValues(xrow2, xcol) = FormatNumber(rowresult.Item("gmeh"), 2, Microsoft.VisualBasic.TriState.UseDefault, Microsoft.VisualBasic.TriState.UseDefault, Microsoft.VisualBasic.TriState.UseDefault)
                        arrValues(xrow2, xcol + 24) = FormatNumber(de, 2, Microsoft.VisualBasic.TriState.UseDefault, Microsoft.VisualBasic.TriState.UseDefault, Microsoft.VisualBasic.TriState.UseDefault)
                    Else

                        If dtVerbr.Rows.Count > 1 Then
                            If rowresult.Item("zeit_bis") = LetzterTagtmp Then
                                arrValues(xrow2, xcol) = FormatNumber(glkoJahr, 2, Microsoft.VisualBasic.TriState.UseDefault, Microsoft.VisualBasic.TriState.UseDefault, Microsoft.VisualBasic.TriState.UseDefault)
                                arrValues(xrow2, xcol + 24) = FormatNumber(de, 2, Microsoft.VisualBasic.TriState.UseDefault, Microsoft.VisualBasic.TriState.UseDefault, Microsoft.VisualBasic.TriState.UseDefault)

                            Else
                                arrValues(xrow2, xcol) = 0
                            End If
                        Else
                            arrValues(xrow2, xcol) = FormatNumber(glkoJahr, 2, Microsoft.VisualBasic.TriState.UseDefault, Microsoft.VisualBasic.TriState.UseDefault, Microsoft.VisualBasic.TriState.UseDefault)
                            arrValues(xrow2, xcol + 24) = FormatNumber(de, 2, Microsoft.VisualBasic.TriState.UseDefault, Microsoft.VisualBasic.TriState.UseDefault, Microsoft.VisualBasic.TriState.UseDefault)
                        End If

                    End If
                    xcol += 1
                    ' The correction factor cleanhg / GradTageEBB is written to both AC and AF,
                    ' and only when HGT and GradTageEBB are both nonzero; otherwise those cells
                    ' keep the template's content.
                    If HGT <> 0 AndAlso GradTageEBB <> 0 Then
                        arrValues(xrow2, xcol) = cleanhg / GradTageEBB
                    End If
                    xcol += 1
                    arrValues(xrow2, xcol) = GradTageEBB
                    xcol += 1
                    arrValues(xrow2, xcol) = HGT
                    xcol += 1
                    If HGT <> 0 AndAlso GradTageEBB <> 0 Then
                        arrValues(xrow2, xcol) = cleanhg / GradTageEBB
                    End If

                    xcol += 1
                    arrValues(xrow2, xcol) = Bezugsgroesse2

                    xcol += 1
                    ' Column AH is the reference value times the building's degree days, rounded
                    ' to whole numbers.
                    arrValues(xrow2, xcol) = FormatNumber(Bezugsgroesse2 * HGT, 0, Microsoft.VisualBasic.TriState.UseDefault, Microsoft.VisualBasic.TriState.UseDefault, Microsoft.VisualBasic.TriState.UseDefault)



                    xcol += 1
                    arrValues(xrow2, xcol) = rowresult.Item("ort").ToString
                    xcol += 1
                    arrValues(xrow2, xcol) = tbhgtbasis.Text

                    xcol += 1
                    arrValues(xrow2, xcol) = GradtageBasis

                    xcol += 1
                    ' Column AL relates the year's degree days at the building's ort to those of
                    ' the base year, so 3300 against 3000 gives 1.1.
                    arrValues(xrow2, xcol) = HGT / GradtageBasis

                    xcol += 1
                    arrValues(xrow2, xcol) = pdcarrier
                    xcol += 1
                    arrValues(xrow2, xcol) = wirtschkdr
                    xcol += 1
                    arrValues(xrow2, xcol) = objbez
                    xcol += 1
                    arrValues(xrow2, xcol) = verssname
                    xcol += 1
                    arrValues(xrow2, xcol) = strasse


                    'EnergieMenge in KWH CO2Menge
                    xcol += 1
                    ' With a factor found, the CO2 amount is quantity × adjustment × factor /
                    ' 1000, such as 10000 × 1 × 200 / 1000 = 2000, followed by the factor itself.
                    ' It uses the record's own quantity, not the annualised one. With the 999999
                    ' marker both columns are written empty.
                    If Co2Faktor = 999999 Then
                        arrValues(xrow2, xcol) = ""
                        xcol += 1
                        arrValues(xrow2, xcol) = ""

                    Else
                        arrValues(xrow2, xcol) = rowresult.Item("gmeh") * Bezugsgroesse * Co2Faktor / 1000
                        xcol += 1
                        arrValues(xrow2, xcol) = Co2Faktor

                    End If
                    xcol += 1
                    arrValues(xrow2, xcol) = EnergieGruppeName
                    xcol += 1
                    arrValues(xrow2, xcol) = EnergieGruppe
                    xcol += 1
                    arrValues(xrow2, xcol) = EinheitBez
                    xcol += 1
                    arrValues(xrow2, xcol) = EinheitFaktor

                    xcol += 1
                    arrValues(xrow2, xcol) = HGTOrt
                    xcol += 1
                    arrValues(xrow2, xcol) = cleanhg

                    ' Each database record takes exactly one sheet row, and the array has 30 spare
                    ' rows, so xrow2 stays within bounds.
                    xrow2 += 1


                    en_art = rowresult.Item("en_art").ToString

                Next

                '-----------------------------------------Ende Daten einfügen-----------------------------------------
                m_excalsheet.Range("A1:AZ" & Rowcount).Value2 = arrValues
                m_excalsheet.Columns("A:AZ").EntireColumn.AutoFit()
                ' The name Grunddaten is what the second sheet's formulas refer to, and the sheet
                ' is renamed here before those formulas are written.
                m_excalsheet.Name = "Grunddaten"
                '------------------------------Diagrammdaten--------------------------------------------------------------

                m_excalsheet = m_excalapp.Worksheets(2)


                m_excalsheet.Activate()


                ' The second query sums costs (SGMKO) and quantities (SGMEH) from Q_SU_VB per
                ' building, year, energy kind and weather flag, for the same buildings and years,
                ' giving one output row per group.
                strSQL = "SELECT Q_SU_VB.EBB_ID, Sum(Q_SU_VB.GMKO) AS SGMKO,Sum(Q_SU_VB.GMEH) AS SGMEH, Q_SU_VB.JAHR, T_EM_ENERGIE.EN_ART,wetterabhaengig FROM T_EM_ZAEHLER INNER JOIN T_EM_ENERGIE ON T_EM_ZAEHLER.ENERGIETRAEGER = T_EM_ENERGIE.ENT_ID " & vbNewLine
                strSQL &= " INNER JOIN Q_SU_VB ON T_EM_ZAEHLER.ZAEHLER_ID = Q_SU_VB.ZAEHLER_ID  WHERE Q_SU_VB.EBB_ID in (" & m_EbbID & ")  And jahr >='" & startjahr & "' and jahr <='" & endjahr & "'  GROUP BY Q_SU_VB.EBB_ID, Q_SU_VB.JAHR,  T_EM_ENERGIE.EN_ART,wetterabhaengig ORDER BY Q_SU_VB.EBB_ID, Q_SU_VB.JAHR"

                tblEbbData = m_datasource.RunQuery(strSQL)

                ' Ten spare rows above the group count leave room for the heading row. This range
                ' is read with Value rather than Value2, which returns dates and currency as typed
                ' values.
                Rowcount = tblEbbData.Rows.Count + 10

                arrValues = m_excalsheet.UsedRange.Value2
                arrValues = m_excalsheet.Range("A1:H" & Rowcount).Value

                Zielspalte = 2
                xcol = 1
                xrow2 = Zielspalte

                ' Row 1 of the second sheet gets fixed headings for columns A to H, overwriting
                ' whatever the template had there.
                arrValues(1, xcol) = "EBB-ID"
                arrValues(1, xcol + 1) = "Kosten"
                arrValues(1, xcol + 2) = "Menge * Versorgerfaktor "
                arrValues(1, xcol + 3) = "Jahr"
                arrValues(1, xcol + 4) = "EN_ART"
                arrValues(1, xcol + 5) = "Witterung"
                arrValues(1, xcol + 6) = "Menge korr. Jahr"
                arrValues(1, xcol + 7) = "Kosten korr."
                Dim zeile As Integer = xrow2
                en_art = ""

                Try
                    For Each ZeileGradtage As DataRow In tblEbbData.Rows
                        arrValues(xrow2, xcol) = ZeileGradtage.Item("EBB_ID")
                        arrValues(xrow2, xcol + 1) = ZeileGradtage.Item("sgmko")
                        ' Column C sums Grunddaten column Q over rows 2 to 9999 whose year, energy
                        ' kind and J/N flag equal this row's D, E and F; for sheet row 2 the
                        ' criteria are D2, E2 and F2. Grunddaten rows beyond 9999 are not
                        ' included.
                        arrValues(xrow2, xcol + 2) = "=SUMPRODUCT((Grunddaten!$H$2:$H$9999=$D" & xrow2 & ")*(Grunddaten!$I$2:$I$9999=$E" & xrow2 & ")*(Grunddaten!$W$2:$W$9999=$F" & xrow2 & ")*(Grunddaten!$Q$2:$Q$9999))"
                        arrValues(xrow2, xcol + 3) = ZeileGradtage.Item("Jahr")
                        arrValues(xrow2, xcol + 4) = ZeileGradtage.Item("EN_ART")
                        If IsDBNull(ZeileGradtage.Item("wetterabhaengig")) = False Then
                            If ZeileGradtage.Item("wetterabhaengig") = False Then
                                arrValues(xrow2, xcol + 5) = "N"
                            Else
                                arrValues(xrow2, xcol + 5) = "J"
                            End If
                        Else
                            arrValues(xrow2, xcol + 5) = "N"
                        End If


                        ' Column G applies the same criteria to Grunddaten column AB, the
                        ' annualised and weather-corrected quantity, which only the closing
                        ' records of spans carry.
                        arrValues(xrow2, xcol + 6) = "=SUMPRODUCT((Grunddaten!$H$2:$H$9999=$D" & xrow2 & ")*(Grunddaten!$I$2:$I$9999=$E" & xrow2 & ")*(Grunddaten!$W$2:$W$9999=$F" & xrow2 & ")*(Grunddaten!$AB$2:$AB$9999))"
                        ' Column H scales the actual costs by corrected over actual quantity and
                        ' gives 0 when C is 0: B 5000, C 10000 and G 12500 give 12500 / 10000 ×
                        ' 5000 = 6250. The same row number fills all four placeholders.
                        arrValues(xrow2, xcol + 7) = String.Format("=IF(C{0}=0,0,G{1}/C{2}*B{3})", xrow2, xrow2, xrow2, xrow2)

                        en_art = ZeileGradtage.Item("EN_ART")

                        xrow2 += 1

                    Next

                Catch ex As Exception
                    ' Rethrowing hands any error here to the outer Catch, which logs it, while the
                    ' workbook stays open with what was written so far.
                    Throw
                End Try
                m_excalsheet.Range("A1:H" & Rowcount).Value = arrValues
                Dim rowind As Integer
                ' Rows from the first data row through xrow2, one past the last written row, are
                ' passed to ExcelzellenAuf0Setzen for column H (xcol + 7).
                For rowind = zeile To xrow2
                    ExcelzellenAuf0Setzen(m_excalsheet, rowind, xcol + 7)
                Next

                m_excalsheet.Columns("A:H").EntireColumn.AutoFit()


                '---------------------------------------Liegenschaftsdaten Reports-------------------------------------------
                m_excalsheet = m_excalapp.Worksheets(3)
                m_excalsheet.Activate()

                ' C42 receives the end year as text below, so it is formatted as text first; the
                ' SUMMEWENN formula placed in A46 compares against this cell.
                m_excalsheet.Range("C42").NumberFormat = "@"

                Dim Zielspalte3 = m_excalsheet.Range("A1").Column


                ' The meter list of the third sheet starts at row 63, while rows 20 to 22, 36 to
                ' 38, 42 and 61 are fixed cells of the template's layout.
                Dim lastrow As Integer = 63
                xcol = 1
                xrow = lastrow

                arrValues = m_excalsheet.UsedRange.Value2

                ' Only A1:H1000 is read and written back, so every fixed cell position used on
                ' this sheet must lie inside it.
                arrValues = m_excalsheet.Range("A1:H1000").Value2

                ' This query lists the distinct meters of the buildings that have consumption
                ' records in the end year, ordered by carrier name and meter name.
                strSQL = "select distinct t_em_ebb.liegid,zae.ebb_id,t_em_ebb.bezeichnung,zae.zaehler_nr,zae.zaehler_id,zae.ZAEHLER_NAME as zaehlername, t_em_energie.name,t_em_ebb.ort as ebbort, t_em_ebb.strasse as ebbstrasse,t_em_ebb.plz as ebbplz"
                strSQL &= ",versorg.name as versorgername,zae.anlagen_nr,zae.kunden_nr,zae.gruppe,t_em_verbrauch.jahr " & _
                    " from t_em_zaehler zae left join t_em_ebb on zae.ebb_id = t_em_ebb.ebb_id "
                strSQL &= " left join t_em_energie on zae.energietraeger = t_em_energie.ent_id " & _
                    " left join t_em_versorger versorg on versorg.versorger_id = zae.versorger_id " & _
                    " left join t_em_verbrauch on t_em_verbrauch.zaehler_id = zae.zaehler_id "
                strSQL &= " where zae.ebb_id in (" & m_EbbID & ")" & _
                    " and jahr='" & endjahr & "'" & _
                    " order by  t_em_energie.name,zae.zaehler_name"

                tblEbbData = m_datasource.RunQuery(strSQL)
                arrValues(42, 1) = "Verbrauchskennwerte Jahr "
                arrValues(42, 3) = tbendjahr.Text
                arrValues(61, 1) = "Zählerdaten Jahr " & tbendjahr.Text

                For Each rowresult As DataRow In tblEbbData.Rows


                    arrValues(xrow, 1) = rowresult.Item("name")
                    arrValues(xrow, 2) = rowresult.Item("zaehlername")
                    arrValues(xrow, 3) = rowresult.Item("zaehler_nr")
                    arrValues(xrow, 4) = rowresult.Item("versorgername")
                    arrValues(xrow, 5) = rowresult.Item("kunden_nr")
                    arrValues(xrow, 6) = rowresult.Item("zaehler_nr")

                    ' The address block is filled from the first meter row only, while xrow still
                    ' equals lastrow.
                    If lastrow = xrow Then
                        arrValues(20, 1) = rowresult.Item("bezeichnung") & " (" & rowresult.Item("ebb_id") & ")"
                        arrValues(21, 1) = rowresult.Item("ebbstrasse")
                        arrValues(22, 1) = rowresult.Item("ebbplz") & " " & rowresult.Item("ebbort")

                    End If


                    xrow += 1

                Next


                Dim dtKostenstellen As DataTable = New DataTable
                Dim dtBezugsgröße As DataTable = New DataTable
                Dim Liegschaftsid As String = ""
                ' With no meter rows Liegschaftsid stays empty. When liegid is 0, the property is
                ' looked up in t_em_ebb_rkv instead, taking the first row whose Aufgelassen is
                ' null; if GetFirstRow returns Nothing, the id stays empty. This query compares
                ' ebb_id with = against m_EbbID, not with IN.
                If tblEbbData.Rows.Count > 0 Then
                    If tblEbbData.Rows(0).Item("liegid") = 0 Then
                        Dim sql As String = "select ebbrkv.lieg_id from t_em_ebb_rkv  ebbrkv" & vbNewLine
                        sql &= "left join T_LIEGENSCHAFT lieg on lieg.LIEGID = ebbrkv.LIEG_ID" & vbNewLine
                        sql &= "where ebb_id=" & m_EbbID & vbNewLine
                        sql &= "and Aufgelassen is null" & vbNewLine

                        Dim row As DataRow
                        row = m_datasource.GetFirstRow(sql)
                        If Not row Is Nothing Then
                            Liegschaftsid = row.Item("lieg_id")

                        End If
                    Else
                        Liegschaftsid = tblEbbData.Rows(0).Item("liegid")
                    End If
                End If

                Dim bruttomenge As Double
                Dim nettomenge As Double
                ' Net and gross floor area of the property go to E36 and E37, and the reference
                ' value of the end year goes to E38.
                nettomenge = FBezugsgroessen.GetNettoFlaeche(m_datasource, Liegschaftsid, dtBezugsgröße, False)
                bruttomenge = FBezugsgroessen.GetBruttoFlaeche(m_datasource, Liegschaftsid, dtKostenstellen)

                arrValues(36, 5) = nettomenge
                arrValues(37, 5) = bruttomenge
                arrValues(38, 5) = AbfrageBezugsgroesse(m_datasource, m_EbbID, tbendjahr.Value.ToString, 1)
                m_excalsheet.Range("A1:H1000").Value = arrValues

                m_excalsheet.Range("A60:G100").Select()
                m_excalsheet.Rows.EntireRow.AutoFit()
                m_excalsheet.Range("A1").Select()

                ' Deleting row xrow shifts the following rows up, so deleting the same index
                ' repeatedly removes the unused template rows from the end of the meter list
                ' through row 98. With five meters xrow is 68, and 31 rows are deleted.
                For i = xrow To 98
                    m_excalsheet.Rows(xrow).EntireRow.Delete()

                Next

                Dim zelleA46 As Excel.Range = m_excalsheet.Range("A46")
                zelleA46.Select()
                ' FormulaLocal is parsed in Excel's interface language, so the German function
                ' name SUMMEWENN and the semicolon separators resolve only in a German Excel. The
                ' formula sums column B of Verbrauchsübersicht rows 33 to 80 where column A equals
                ' the year in C42.
                zelleA46.FormulaLocal = "=+SUMMEWENN(Verbrauchsübersicht!A33:A80;Gebäudeübersicht!C42;Verbrauchsübersicht!B33:B80)"


                Dim ebbsql = "select ixDoc.* from t_doc_ext ext left join ixDoc on ext.DocID = ixDoc.ID" & vbNewLine
                ' The document link is found by category, a fixed wid and the property id; the
                ' first row's path, label and ext are combined into the picture file name.
                ebbsql &= " where categoryid=1755 and wid=10 and rkv_id='" & Liegschaftsid & "'"


                Dim tblebbdoc As DataTable = m_datasource.RunQuery(ebbsql)
                If tblebbdoc.Rows.Count > 0 Then
                    Dim rowebbdossier As DataRow = tblebbdoc.Rows(0)
                    Dim pic As String = Path.Combine(rowebbdossier.Item("path"), rowebbdossier.Item("label") & "." & rowebbdossier.Item("ext"))

                    If File.Exists(pic) Then

                        ' The picture is placed at the top-left of A5:A18 with a 2-point margin,
                        ' and its height is fitted to the range minus both margins.
                        Dim bild As Object = m_excalsheet.Pictures.Insert(pic)
                        Dim activeRang As Excel.Range = m_excalsheet.Range("A5:A18")
                        Dim rand As Single = 2
                        Dim bildform As Object = bild.ShapeRange
                        bildform.Top = activeRang.Top + rand
                        bildform.Left = activeRang.Left + rand
                        bildform.Height = activeRang.Height - 2 * rand
                        bildform = Nothing
                        activeRang = Nothing


                    End If


                Else
                    ' If no photo is stored for the property, its folders are searched two levels
                    ' deep for a folder whose name starts with the six-character lieg_id. Folder
                    ' names shorter than six characters are skipped.
                    Try

                        'Rings herum stehen die anderen Bilder:

                        strSQL = " select ebbrkv.lieg_id,ebbrkv.obj_id,bez as objektbez,wirtschaftskoerper,t_objekt.strasse " & _
                            " from t_em_ebb_rkv ebbrkv" & _
                            " left join t_objekt" & _
                            " on ebbrkv.lieg_id = t_objekt.liegid" & _
                            " and ebbrkv.obj_id = t_objekt.objid"
                        strSQL &= " left join t_liegenschaft tlieg" & _
                            " on ebbrkv.lieg_id = tlieg.liegid" & _
                            " where ebb_id in (" & m_EbbID & ")"

                        ' The objects linked to the buildings are listed in column A from row 30
                        ' on, as description, id and street. The folder search runs only while the
                        ' first object is handled, and any error in this block, such as an
                        ' unreachable folder, is discarded so the report continues.
                        tblEbbData = m_datasource.RunQuery(strSQL)

                        Dim xrowwohnobj As Integer = 30
                        For Each rowobj As DataRow In tblEbbData.Rows
                            If xrowwohnobj = 30 Then

                                Dim Searchreportstring As String = "L:\FM_VIEW\GBM\"
                                Dim rootDirLieg As New DirectoryInfo(Searchreportstring)

                                For Each indDir As DirectoryInfo In rootDirLieg.GetDirectories()
                                    Dim rootDirLieg2 As New DirectoryInfo(Path.Combine(Searchreportstring, indDir.Name))

                                    For Each indDir2 As DirectoryInfo In rootDirLieg2.GetDirectories()

                                        ' Each matching folder that holds a title photo inserts
                                        ' another picture at the same position, so several matches
                                        ' end up stacked on top of each other.
                                        If indDir2.Name.Length >= 6 AndAlso indDir2.Name.ToString.Substring(0, 6) = rowobj.Item("lieg_id") Then
                                            Dim pic As String = Searchreportstring & indDir.Name & "\" & indDir2.Name & "\Bilderarchiv\" & rowobj.Item("lieg_id") & "_Titelfoto.jpg"
                                            If File.Exists(pic) Then
                                                Dim bild As Object = m_excalsheet.Pictures.Insert(pic)
                                                Dim activeRang As Excel.Range = m_excalsheet.Range("A5:A18")
                                                Dim rand As Single = 2
                                                Dim bildform As Object = bild.ShapeRange
                                                bildform.Top = activeRang.Top + rand
                                                bildform.Left = activeRang.Left + rand
                                                bildform.Height = activeRang.Height - 2 * rand
                                                bildform = Nothing
                                                activeRang = Nothing
                                            End If
                                        End If

                                    Next

                                Next
                                m_excalsheet.Range("A" & xrowwohnobj).Value = rowobj.Item("objektbez") & " (" & rowobj.Item("obj_id") & ")" & " " & rowobj.Item("strasse").ToString
                            Else
                                m_excalsheet.Range("A" & xrowwohnobj).Value = rowobj.Item("objektbez") & " (" & rowobj.Item("obj_id") & ")" & " " & rowobj.Item("strasse").ToString
                            End If
                            xrowwohnobj += 1
                        Next

                    Catch ex As Exception

                    End Try


                End If
                'ab Zeie 36 alles löschen
                m_excalsheet = m_excalapp.Worksheets(4)
                ' Sheets 4 to 14 share one pattern: the years from start to end go into column A
                ' from row 36, then the remaining template year rows are deleted. The For loop
                ' converts the text boxes to Integer implicitly, so 2015 to 2019 fills rows 36 to
                ' 40.
                m_excalsheet.Activate()


                Dim Zielspalte2 = 36

                xcol = 1
                Dim xrow4 As Integer = Zielspalte2

                arrValues = m_excalsheet.UsedRange.Value2

                ' Only A1:A80 is read and written back, so the year list must end by row 80, which
                ' allows 45 years starting at row 36.
                arrValues = m_excalsheet.Range("A1:A80").Value2

                For Jahreszaehler As Integer = tbStartjahr.Text To tbendjahr.Text

                    arrValues(xrow4, 1) = Jahreszaehler
                    xrow4 += 1
                Next
                m_excalsheet.Range("A1:A80").Value = arrValues

                ' Each pass deletes row xrow4, the first row after the years, so m_IDX_Endjahr −
                ' xrow4 + 1 rows disappear in total; with xrow4 at 41 and m_IDX_Endjahr at 60 that
                ' is 20 rows.
                For i = xrow4 To m_IDX_Endjahr
                    m_excalsheet.Rows(xrow4).EntireRow.Delete()

                Next

                'Diagramm Sheet Heizung
                m_excalsheet = m_excalapp.Worksheets(5)
                ' Sheet 5 follows the same year pattern, but ExcelzellenAuf0Setzen is called for
                ' none of its cells.
                m_excalsheet.Activate()


                Dim Zielspalte41 = 36

                xcol = 1
                Dim xrow41 As Integer = Zielspalte41

                arrValues = m_excalsheet.UsedRange.Value2

                arrValues = m_excalsheet.Range("A1:A80").Value2

                For Jahreszaehler As Integer = tbStartjahr.Text To tbendjahr.Text

                    arrValues(xrow41, 1) = Jahreszaehler
                    xrow41 += 1
                Next
                m_excalsheet.Range("A1:A80").Value = arrValues

                For i = xrow41 To m_IDX_Endjahr
                    m_excalsheet.Rows(xrow41).EntireRow.Delete()

                Next



                Dim Zielspalte4 = 36

                xcol = 1
                Dim xrow4c As Integer = Zielspalte4


                '   /// Spalten leeren
                lastrow = xrow4c

                'Diagramm Serviceentgeld
                m_excalsheet = m_excalapp.Worksheets(6)
                m_excalsheet.Activate()


                arrValues = m_excalsheet.UsedRange.Value2

                arrValues = m_excalsheet.Range("A1:A80").Value2

                For Jahreszaehler As Integer = tbStartjahr.Text To tbendjahr.Text

                    arrValues(xrow4c, 1) = Jahreszaehler
                    xrow4c += 1
                Next
                m_excalsheet.Range("A1:A80").Value = arrValues

                For i = xrow4c To m_IDX_Endjahr
                    m_excalsheet.Rows(xrow4c).EntireRow.Delete()

                Next

                ' The loops run from row 36 through xcolmax, the row right after the last year,
                ' inclusive; on this sheet columns B and D to G are passed.
                Dim xcolmax As Integer = xrow4c
                For ind = lastrow To xcolmax
                    ExcelzellenAuf0Setzen(m_excalsheet, ind, 2)
                    ExcelzellenAuf0Setzen(m_excalsheet, ind, 4)
                    ExcelzellenAuf0Setzen(m_excalsheet, ind, 5)
                    ExcelzellenAuf0Setzen(m_excalsheet, ind, 6)
                    ExcelzellenAuf0Setzen(m_excalsheet, ind, 7)


                Next

                'Diagramm Grundgebür / Bereitstellungsentgeld Wärme (Nicht MWL)
                m_excalsheet = m_excalapp.Worksheets(7)
                m_excalsheet.Activate()


                Dim Zielspalte11 = 36

                xcol = 1
                Dim xrow11 As Integer = Zielspalte11

                arrValues = m_excalsheet.UsedRange.Value2

                arrValues = m_excalsheet.Range("A1:A80").Value2

                For Jahreszaehler As Integer = tbStartjahr.Text To tbendjahr.Text

                    arrValues(xrow11, 1) = Jahreszaehler
                    xrow11 += 1
                Next
                m_excalsheet.Range("A1:A80").Value = arrValues

                For i = xrow11 To m_IDX_Endjahr
                    m_excalsheet.Rows(xrow11).EntireRow.Delete()

                Next

                ' On sheet 7 columns C to H of each year row are passed.
                xcolmax = xrow11
                For ind = lastrow To xcolmax
                    ExcelzellenAuf0Setzen(m_excalsheet, ind, 3)
                    ExcelzellenAuf0Setzen(m_excalsheet, ind, 4)
                    ExcelzellenAuf0Setzen(m_excalsheet, ind, 5)
                    ExcelzellenAuf0Setzen(m_excalsheet, ind, 6)
                    ExcelzellenAuf0Setzen(m_excalsheet, ind, 7)
                    ExcelzellenAuf0Setzen(m_excalsheet, ind, 8)




                Next

                'Diagramm Mess Und Ablesekosten
                m_excalsheet = m_excalapp.Worksheets(8)
                m_excalsheet.Activate()


                Dim Zielspalte12 = 36

                xcol = 1
                Dim xrow12 As Integer = Zielspalte12

                arrValues = m_excalsheet.UsedRange.Value2

                arrValues = m_excalsheet.Range("A1:A80").Value2

                For Jahreszaehler As Integer = tbStartjahr.Text To tbendjahr.Text

                    arrValues(xrow12, 1) = Jahreszaehler
                    xrow12 += 1
                Next
                m_excalsheet.Range("A1:A80").Value = arrValues

                ' xcolmax is taken before the deletions, which do not change xrow12, so it equals
                ' the row after the last year, as on the other sheets.
                xcolmax = xrow12
                For i = xrow12 To m_IDX_Endjahr
                    m_excalsheet.Rows(xrow12).EntireRow.Delete()

                Next

                For ind = lastrow To xcolmax
                    ExcelzellenAuf0Setzen(m_excalsheet, ind, 2)

                Next

                'Diagramm Miete Kosten pro m³
                m_excalsheet = m_excalapp.Worksheets(9)
                m_excalsheet.Activate()


                Dim Zielspalte13 = 36

                xcol = 1
                Dim xrow13 As Integer = Zielspalte13

                arrValues = m_excalsheet.UsedRange.Value2

                arrValues = m_excalsheet.Range("A1:A80").Value2

                For Jahreszaehler As Integer = tbStartjahr.Text To tbendjahr.Text

                    arrValues(xrow13, 1) = Jahreszaehler
                    xrow13 += 1
                Next
                m_excalsheet.Range("A1:A80").Value = arrValues

                xcolmax = xrow13
                For i = xrow13 To m_IDX_Endjahr
                    m_excalsheet.Rows(xrow13).EntireRow.Delete()

                Next

                For ind = lastrow To xcolmax
                    ExcelzellenAuf0Setzen(m_excalsheet, ind, 2)
                    ExcelzellenAuf0Setzen(m_excalsheet, ind, 3)
                    ExcelzellenAuf0Setzen(m_excalsheet, ind, 4)

                Next
                'Diagramm Wasser
                m_excalsheet = m_excalapp.Worksheets(10)
                m_excalsheet.Activate()

                Dim Zielspalte61 = 36

                xcol = 1
                Dim xrow61 As Integer = Zielspalte61

                arrValues = m_excalsheet.UsedRange.Value2

                arrValues = m_excalsheet.Range("A1:A80").Value2

                For Jahreszaehler As Integer = tbStartjahr.Text To tbendjahr.Text

                    arrValues(xrow61, 1) = Jahreszaehler
                    xrow61 += 1
                Next
                m_excalsheet.Range("A1:A80").Value = arrValues

                xcolmax = xrow61
                For i = xrow61 To m_IDX_Endjahr
                    m_excalsheet.Rows(xrow61).EntireRow.Delete()

                Next


                For ind = lastrow To xcolmax

                    ExcelzellenAuf0Setzen(m_excalsheet, ind, 2)
                    ExcelzellenAuf0Setzen(m_excalsheet, ind, 3)
                    ExcelzellenAuf0Setzen(m_excalsheet, ind, 4)
                    ExcelzellenAuf0Setzen(m_excalsheet, ind, 5)
                    ExcelzellenAuf0Setzen(m_excalsheet, ind, 6)
                    ExcelzellenAuf0Setzen(m_excalsheet, ind, 7)
                    ExcelzellenAuf0Setzen(m_excalsheet, ind, 8)


                Next


                ' The last year's row of sheet 10, xrow61 − 1, supplies four values from columns
                ' F, C, G and H. An empty cell converts to 0, while non-numeric text throws and
                ' ends the run in the outer Catch.
                Dim wurzel As Double = m_excalsheet.Range("F" & xrow61 - 1).Value
                Dim oberwasserspiegel As Double = m_excalsheet.Range("C" & xrow61 - 1).Value
                Dim wasserdurchfluss As Double = m_excalsheet.Range("G" & xrow61 - 1).Value
                Dim wasserdurchfluss2 As Double = m_excalsheet.Range("H" & xrow61 - 1).Value


                'setzen der variablen auf dem Sheet Heizung

                m_excalsheet = m_excalapp.Worksheets(3)
                ' The four values go to A46 to D46 of sheet 3 as plain values, so A46 replaces the
                ' SUMMEWENN formula written there earlier.
                m_excalsheet.Activate()

                'uneditierbare Zellen ändern bzw. einmalig eintragen 
                m_excalsheet.Range("A46").Value = wurzel

                m_excalsheet.Range("B46").Value = oberwasserspiegel

                m_excalsheet.Range("C46").Value = wasserdurchfluss

                m_excalsheet.Range("D46").Value = wasserdurchfluss2

                'Diagramm Kosten für Abwasser
                m_excalsheet = m_excalapp.Worksheets(11)
                m_excalsheet.Activate()

                Dim Zielspalte7 = 36

                xcol = 1
                Dim xrow7 As Integer = Zielspalte7

                arrValues = m_excalsheet.UsedRange.Value2

                arrValues = m_excalsheet.Range("A1:A80").Value2

                For Jahreszaehler As Integer = tbStartjahr.Text To tbendjahr.Text

                    arrValues(xrow7, 1) = Jahreszaehler
                    xrow7 += 1
                Next
                m_excalsheet.Range("A1:A80").Value = arrValues

                xcolmax = xrow7

                For i = xrow7 To m_IDX_Endjahr
                    m_excalsheet.Rows(xrow7).EntireRow.Delete()

                Next

                For ind = lastrow To xcolmax

                    ExcelzellenAuf0Setzen(m_excalsheet, ind, 2)
                    ExcelzellenAuf0Setzen(m_excalsheet, ind, 3)
                    ExcelzellenAuf0Setzen(m_excalsheet, ind, 4)
                    ExcelzellenAuf0Setzen(m_excalsheet, ind, 5)

                Next

                'Diagramm Kosten für Niederschlagswasser
                m_excalsheet = m_excalapp.Worksheets(12)
                m_excalsheet.Activate()

                Dim Zielspalte9 = 36

                xcol = 1
                Dim xrow9 As Integer = Zielspalte9

                arrValues = m_excalsheet.UsedRange.Value2

                arrValues = m_excalsheet.Range("A1:A80").Value2

                For Jahreszaehler As Integer = tbStartjahr.Text To tbendjahr.Text

                    arrValues(xrow9, 1) = Jahreszaehler
                    xrow9 += 1
                Next
                m_excalsheet.Range("A1:A80").Value = arrValues

                xcolmax = xrow9

                For i = xrow9 To m_IDX_Endjahr
                    m_excalsheet.Rows(xrow9).EntireRow.Delete()

                Next

                For ind = lastrow To xcolmax

                    ExcelzellenAuf0Setzen(m_excalsheet, ind, 2)
                    ExcelzellenAuf0Setzen(m_excalsheet, ind, 3)
                    ExcelzellenAuf0Setzen(m_excalsheet, ind, 4)
                    ExcelzellenAuf0Setzen(m_excalsheet, ind, 5)
                    ExcelzellenAuf0Setzen(m_excalsheet, ind, 6)
                    ExcelzellenAuf0Setzen(m_excalsheet, ind, 7)

                Next

                'Diagramm Betriebsstrom ohne Baustrom
                m_excalsheet = m_excalapp.Worksheets(13)
                m_excalsheet.Activate()

                Dim Zielspalte10 = 36

                xcol = 1
                Dim xrow10 As Integer = Zielspalte10

                arrValues = m_excalsheet.UsedRange.Value2

                arrValues = m_excalsheet.Range("A1:A80").Value2

                For Jahreszaehler As Integer = tbStartjahr.Text To tbendjahr.Text

                    arrValues(xrow10, 1) = Jahreszaehler
                    xrow10 += 1
                Next
                m_excalsheet.Range("A1:A80").Value = arrValues

                xcolmax = xrow10

                For i = xrow10 To m_IDX_Endjahr
                    m_excalsheet.Rows(xrow10).EntireRow.Delete()

                Next

                For ind = lastrow To xcolmax
                    ExcelzellenAuf0Setzen(m_excalsheet, ind, 2)
                    ExcelzellenAuf0Setzen(m_excalsheet, ind, 3)
                    ExcelzellenAuf0Setzen(m_excalsheet, ind, 4)
                Next

                ' The fourteenth sheet is handled inside its own Try with an empty Catch, so a
                ' template without it, or any error there, still lets the report finish normally.
                Try
                    m_excalsheet = m_excalapp.Worksheets(14)
                    m_excalsheet.Activate()

                    Dim Zielspalte14 = 36

                    xcol = 1
                    Dim xrow14 As Integer = Zielspalte14

                    arrValues = m_excalsheet.UsedRange.Value2

                    arrValues = m_excalsheet.Range("A1:A80").Value2

                    For Jahreszaehler As Integer = tbStartjahr.Text To tbendjahr.Text

                        arrValues(xrow14, 1) = Jahreszaehler
                        xrow14 += 1
                    Next
                    m_excalsheet.Range("A1:A80").Value = arrValues

                    xcolmax = xrow14

                    For i = xrow14 To m_IDX_Endjahr
                        m_excalsheet.Rows(xrow14).EntireRow.Delete()

                    Next

                    For ind = lastrow To xcolmax
                        ' Columns B to T of every year row are passed to ExcelzellenAuf0Setzen.
                        For z As Integer = 2 To 20
                            ExcelzellenAuf0Setzen(m_excalsheet, ind, z)
                        Next
                    Next

                    'Formatierung

                    m_excalsheet.Columns("C:C").NumberFormat = "0.000"
                    m_excalsheet.Columns("E:E").NumberFormat = "0.000"
                    m_excalsheet.Columns("G:G").NumberFormat = "0.000"
                    m_excalsheet.Columns("I:I").NumberFormat = "0.000"
                    m_excalsheet.Columns("K:K").NumberFormat = "0.000"
                    m_excalsheet.Columns("M:M").NumberFormat = "0.000"
                    m_excalsheet.Columns("R:R").NumberFormat = "0.000"
                    m_excalsheet.Columns("S:S").NumberFormat = "0.000"
                    m_excalsheet.Columns("T:T").NumberFormat = "0.000"
                Catch ex As Exception

                End Try

                'Diagrammquelldaten in die Ausgabe übertragen Heizung

                m_excalsheet = m_excalapp.Worksheets(3)
                m_excalsheet.Activate()


                ' Calculate recomputes all open workbooks, so the SUMPRODUCT and other formulas
                ' show their results before the success message appears.
                m_excalapp.Calculate()
                '---------------------------------------Ende Liegenschaftsdaten Reports-------------------------------------------
                Thread.CurrentThread.CurrentCulture = currentCulture

                ' TopMost is set while the message is shown, to keep it in front, and then
                ' returns to the state chosen in the stay-on-top checkbox.
                TopMost = True
                MsgBox("Erfolgreich", MsgBoxStyle.Information)
                TopMost = chkVordergrund.Checked
                ' Calculation is set to automatic after the message, so later edits by the user
                ' recalculate the workbook.
                m_excalapp.Calculation = Excel.XlCalculation.xlCalculationAutomatic


            Else
                ' Without the template no Excel instance is started.
                MsgBox("Keine Vorlage vorhanden!", MsgBoxStyle.Exclamation)
            End If


        Catch ex As Exception
            ' The exception message is appended to the log text; an Excel instance already started
            ' stays open with whatever was written so far.
            TORTERIO.LogHandler.ShowError(GetType(FReport), "Fehler beim Report. " & ex.Message, ex)
        Finally
            ' Runs on every exit path, including the missing-template path, where the culture was
            ' never changed.
            Thread.CurrentThread.CurrentCulture = currentCulture
        End Try


    End Sub


End Class
