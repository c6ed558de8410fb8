' Creates the next consumption period for the meter in m_ZaehlerId under m_EbbID and fills in its
' detail rows for each article through m_datasource. AddVerbrauch starts the period on the day
' after the latest existing period. When there is none, it starts on the meter's begin date or on
' today. It derives the end from the meter's period code and lets the user override it when the
' meter asks for manual end entry. It then inserts the header row, stamps the end on the meter and
' re-reads the header to get its vb_id. For each tariff article it carries over the previous end
' reading and price, sorts matching time-bounded prices into slots ranked by how specific they
' are, and inserts one detail row for each top-ranked slot.
Partial Public Class FVerbrauchEdit
    Inherits GarlaRen.UserControlEx

    ''' <summary>
    ''' Returns True when the rows were written. Returns False for period code 0, which is checked
    ''' before anything is written, or when any step throws. It sets m_ErstVerbrauch on a meter's
    ''' first period and sets m_VerbrauchsID once a detail row is written.
    ''' </summary>
    Private Function AddVerbrauch() As Boolean

        Try

            Dim ende As Date

            Dim vorstartdatum, vorZahlungsstartdatum As Date

            Dim vorkuerzel As String = ""
            Dim vorabstand As Integer = 0

            Dim neuestartdatum As Date

            Dim neueZahlungsstartdatum As Date

            Dim ZVB_id As Integer = 0
            Dim zeit_von As String = ""
            Dim zeit_bis As String
            Dim ZeitraumBis As String = ""

            Dim insertstatement As String
            Dim updateStatement As String
            Dim updateDeze As String


            'suche nach Periode und versorger id
            Dim selectstatement As String = "SELECT zaehler_nr,zaehler_id,tarif_id,versorger_id,zaehler_periode,datum_beginn," & vbNewLine
            selectstatement = selectstatement & " substring(datum_beginn,7,2) + '.' + substring(datum_beginn,5,2) + '.'+ substring(datum_beginn,1,4) as datumbeginn,ManuelleEndeEingabe " & vbNewLine
            selectstatement = selectstatement & " FROM T_EM_ZAEHLER where zaehler_id=" & m_ZaehlerId

            Dim LZDTA As DataTable = m_datasource.RunQuery(selectstatement)
            ' Rows(0) expects the meter to exist; an unknown m_ZaehlerId throws here and ends in
            ' the Catch block.
            Dim LzaehlerRow As DataRow = LZDTA.Rows(0)

            Dim VselectStatement As String = "SELECT vb_id,zeit_bis,zeit_von, "
            VselectStatement = VselectStatement & "substring(zeit_bis,7,2) + '.' + substring(zeit_bis,5,2) + '.'+ substring(zeit_bis,1,4) as zeitbis"
            VselectStatement = VselectStatement & " FROM T_EM_VERBRAUCH WHERE EBB_ID =" & m_EbbID & " AND zaehler_id=" & m_ZaehlerId & " order by ZEIT_VON desc"

            ' Sorted by ZEIT_VON descending, so the first row is this meter's latest period under
            ' this m_EbbID; zeitbis is zeit_bis rewritten as day.month.year so it can be read into
            ' a Date.
            Dim VerbDTA As DataTable = m_datasource.RunQuery(VselectStatement)


            If VerbDTA.Rows.Count >= 1 Then
                Dim VerbRow As DataRow = VerbDTA.Rows(0)
                ' ZVB_id keeps the previous period's vb_id, and the article loop reads that
                ' period's detail rows to carry readings and prices forward; on a first period it
                ' stays 0.
                ZVB_id = VerbRow("vb_id")
                vorstartdatum = VerbRow("zeitbis")

                ' Both start dates become the day after the previous end, so each period follows
                ' the last one without a gap. zeit_von, first set from zeit_bis, is then replaced
                ' by that next day in DatumWandlungToString form.
                vorstartdatum = vorstartdatum.AddDays(1)
                zeit_von = VerbRow("zeit_bis")

                neuestartdatum = VerbRow("zeitbis")

                neuestartdatum = neuestartdatum.AddDays(1)
                zeit_von = DatumWandlungToString(neuestartdatum)
            Else

                ' With no earlier period, the start comes from the meter's datum_beginn. It falls
                ' back to today when that value is null or not above 1900000000.
                m_ErstVerbrauch = True

                If IsDBNull(LzaehlerRow("datum_beginn")) = True Then
                    ' The day.month.year text becomes a Date through implicit conversion, which
                    ' reads it in the current culture.
                    vorstartdatum = Date.Now.Day & "." & Date.Now.Month & "." & Date.Now.Year
                    zeit_von = DatumWandlungToString(Date.Today)
                Else

                    If LzaehlerRow("datum_beginn") > "1900000000" Then
                        ' datumbeginn is datum_beginn in day.month.year form and gives the Date;
                        ' the raw stored value is kept as zeit_von.
                        vorstartdatum = LzaehlerRow("datumbeginn")
                        zeit_von = LzaehlerRow("datum_beginn")
                    Else
                        vorstartdatum = Date.Now.Day & "." & Date.Now.Month & "." & Date.Now.Year
                        zeit_von = DatumWandlungToString(Date.Today)
                    End If

                End If

            End If

            ' Maps the meter's period code to a DateAdd interval and count. 426 gives 14 months,
            ' 365 one year, 90 one quarter, 180 two quarters, 30 one month, 7 one week, 14 two
            ' weeks and 1 one day. Any other nonzero code leaves the interval empty for DateAdd.
            If LzaehlerRow("zaehler_periode") = 426 Then
                vorkuerzel = "m"
                vorabstand = 14
            ElseIf LzaehlerRow("zaehler_periode") = 365 Then 'Jährlich
                vorkuerzel = "yyyy"
                vorabstand = 1
            ElseIf LzaehlerRow("zaehler_periode") = 90 Then 'Quartal
                vorkuerzel = "q"
                vorabstand = 1
            ElseIf LzaehlerRow("zaehler_periode") = 180 Then 'Halbjahr
                vorkuerzel = "q"
                vorabstand = 2
            ElseIf LzaehlerRow("zaehler_periode") = 30 Then 'Monatlich
                vorkuerzel = "m"
                vorabstand = 1
            ElseIf LzaehlerRow("zaehler_periode") = 7 Then 'Wochenweise
                vorkuerzel = "ww"
                vorabstand = 1
            ElseIf LzaehlerRow("zaehler_periode") = 14 Then 'Wochenweise
                vorkuerzel = "ww"
                vorabstand = 2
            ElseIf LzaehlerRow("zaehler_periode") = 1 Then 'Täglich
                vorkuerzel = "d"
                vorabstand = 1
            ElseIf LzaehlerRow("zaehler_periode") = 0 Then
                ' This exit comes before any insert, so nothing is written for a meter without a
                ' period.
                MsgBox("Dem Zähler wurde keine Periode zugeordnet. ", MsgBoxStyle.Information)
                Return False
            End If

            ' The end is the start plus one period minus one day. A monthly meter starting on the
            ' 1st ends on the last day of that month, and its next period then starts on the
            ' following 1st.
            ende = DateAdd(vorkuerzel, vorabstand, vorstartdatum)
            ende = ende.AddDays(-1)
            If Not IsDBNull(LzaehlerRow("manuelleEndeEingabe")) Then
                If LzaehlerRow("manuelleEndeEingabe") = True Then
                    ' The dialog opens with the computed end; only an OK result replaces it, and
                    ' any other result keeps the computed date.
                    Dim dlg As New FManuelleEingabe(ende)
                    dlg.ShowDialog()

                    If dlg.DialogResult = DialogResult.OK Then
                        ende = dlg.ManuellesDatum
                    End If
                End If
            End If
            ' ZeitraumBis holds the end in the same string form as zeit_von; both go into the
            ' header, the meter and the detail rows.
            ZeitraumBis = DatumWandlungToString(ende)
            insertstatement = " INSERT INTO  T_EM_VERBRAUCH (UID,jahr,tage,ZAEHLER_ID,versorger_id,ebb_id,zeit_von,zeit_bis,tarif_id,anmerkung,gmko,gmkonetto,gmeh) values"
            ' The header gets jahr from the start date, tage -1, today's date as day-month-year in
            ' anmerkung, and zero totals.
            insertstatement = insertstatement & "(" & m_UID & "," & vorstartdatum.Year & ",-1," & m_ZaehlerId & "," & LzaehlerRow("Versorger_ID") & "," & m_EbbID & ",'" & zeit_von & "','" & ZeitraumBis & "'," & LzaehlerRow("tarif_id") & ",'" & Date.Now.Day & "-" & Date.Now.Month & "-" & Date.Now.Year & "',0,0,0)"
            m_datasource.ExcecuteNonQuery(insertstatement)

            ' DATUM_LVERBRAUCH on the meter records the end of its newest period.
            updateStatement = "UPDATE  T_EM_ZAEHLER SET DATUM_LVERBRAUCH='" & ZeitraumBis & "' WHERE zaehler_id=" & m_ZaehlerId
            m_datasource.ExcecuteNonQuery(updateStatement)

            Dim VerbrauchSelect As String = "SELECT *   FROM T_EM_VERBRAUCH WHERE ebb_id=@ebbid AND zaehler_id=@zaehlerid AND UID=@uid AND zeit_von=@zeitvon AND zeit_bis=@zeitbis order by vb_id desc"

            ' The row with the highest vb_id for this meter, user and period is taken as the one
            ' just inserted. This holds only while vb_id grows with each insert.
            Dim newverbrauch As DataRow = m_datasource.RunQuery(VerbrauchSelect, {m_datasource.GetNewParameter("ebbid", m_EbbID), m_datasource.GetNewParameter("zaehlerid", m_ZaehlerId), m_datasource.GetNewParameter("uid", m_UID), m_datasource.GetNewParameter("zeitvon", zeit_von), m_datasource.GetNewParameter("zeitbis", ZeitraumBis)}).Rows(0)

            ' Each article attached to the meter's tariff gets its own detail rows, and its posnr,
            ' mefaktor and vmenge are copied into them.
            Dim tarifSelect As String = "SELECT * FROM T_EM_TARIF_ARTIKEL where tarif_id=" & LzaehlerRow("tarif_id")
            Dim ArtikelDTA As DataTable = m_datasource.RunQuery(tarifSelect)


            Dim TarifPreis As Double = 0
            Dim TatifMenge As Double = 0

            For Each ArtikelRow As DataRow In ArtikelDTA.Rows

                Dim vonzeit As String = ""
                Dim bisZeit As String = ""


                ' Reads this article's detail row from the previous period (vb_id ZVB_id); only
                ' exactly one match counts as a carry-over.
                Dim tarifpreisSelect As String = "SELECT menge_e,preis_e,preis  FROM T_EM_VERBRAUCH_DETAIL WHERE artikel_id=" & ArtikelRow("Artikel_ID") & " and zaehler_id=" & m_ZaehlerId & " and vb_id=" & ZVB_id
                Dim VerbrauchDetailDta As DataTable = m_datasource.RunQuery(tarifpreisSelect)


                If VerbrauchDetailDta.Rows.Count = 1 Then

                    Dim VDrow As DataRow = VerbrauchDetailDta.Rows(0)
                    ' The previous end reading becomes the new start reading (MENGE_A). The
                    ' previous end price becomes preis_a, or the previous preis when the end price
                    ' is 0.
                    TatifMenge = VDrow("menge_e")

                    TarifPreis = VDrow("preis_e")
                    If TarifPreis = 0 Then
                        TarifPreis = VDrow("preis")
                    End If

                Else

                    ' TarifPreis is declared outside the article loop, so on this path it is
                    ' reset to 0.
                    TarifPreis = 0
                    ' Without a carry-over, the start reading is the first non-null menge for this
                    ' article in T_EM_ZAEHLER_STAND, or 0 when there is none.
                    Dim sqlstring As String = "SELECT menge  FROM T_EM_ZAEHLER_STAND WHERE artikel_id=" & ArtikelRow("Artikel_ID") & " and zaehler_id=" & m_ZaehlerId & "  and menge is not null "
                    Dim MDT As DataTable = m_datasource.RunQuery(sqlstring)

                    If MDT.Rows.Count > 0 Then
                        TatifMenge = MDT.Rows(0).Item("menge")
                    Else
                        TatifMenge = 0
                    End If

                End If

                ' art and kurzname decide the special cases below, for ZD articles and for the WAF
                ' and WAE articles.
                Dim ArtikelSelectStatement As String = "SELECT artikel_id,art,kurzname FROM T_EM_ARTIKEL where artikel_id=" & ArtikelRow("artikel_id")

                Dim Vrow As DataRow = m_datasource.RunQuery(ArtikelSelectStatement).Rows(0)

                Dim stelleartikelCue, artikelid As Integer
                Dim versorgerid As Integer = LZDTA.Rows(0)("versorger_id")
                Dim varifid As Integer = LZDTA.Rows(0)("tarif_id")
                Dim zaehlerid As Integer = LZDTA.Rows(0)("zaehler_id")

                Dim vpreis, z1preis, z2preis, z3preis, NTmenge, zmenge1, zmenge2, zmenge3 As Double
                Dim preis() As Double
                Dim Fvon(), Fbis() As String

                ' zeitvon and zeitbis are the first eight characters of the period bounds; every
                ' price range is compared against these.
                Dim zeitvon As String = zeit_von
                zeitvon = zeitvon.Substring(0, 8)

                Dim zeitbis As String = ZeitraumBis
                zeitbis = zeitbis.Substring(0, 8)

                Dim vtarifpreis, z1tarifpreis, z2tarifpreis, z3tarifpreis, Tpreis As Double
                Dim preisFaktor() As String

                ' 999999999 means no price found yet. The level prices are reset for each
                ' matching price row; a reused slot keeps a higher level's price.
                vtarifpreis = 999999999
                z1tarifpreis = 999999999
                z2tarifpreis = 999999999
                z3tarifpreis = 999999999

                Dim gefaktort, cue As Integer
                cue = 0
                stelleartikelCue = 0

                ' Price slots use indices 1 to 15, and cue counts the slots in use. Each slot
                ' holds a price, its from and to dates, and the level (preisFaktor) that set it. A
                ' sixteenth distinct range would index past the arrays and end in the Catch block.
                ReDim preis(15)
                ReDim Fvon(15)
                ReDim Fbis(15)
                ReDim preisFaktor(15)

                ' Slot 1 is preset to the whole period at price 0 and level 0. It is what gets
                ' written when no price row matches, since cue is raised to 1 below.
                preis(1) = 0

                Fvon(1) = zeitvon
                Fbis(1) = zeitbis
                preisFaktor(1) = 0

                Dim si, zeile As String
                si = ""


                ' Checks for prices under the meter's own tariff, and under its supplier when it
                ' has one; if any exist, tariff 0 prices are excluded from the price query.
                Dim ptt As String = "select TARIF_ID  from T_EM_TARIF_PREISE" & vbNewLine

                ptt = ptt & " where ARTIKEL_ID =" & ArtikelRow("artikel_id") & " and TARIF_ID =" & varifid & vbNewLine

                If versorgerid > 0 Then
                    ptt = ptt & "and versorger_id=" & versorgerid
                End If

                Dim ptta As DataTable = m_datasource.RunQuery(ptt)

                ' Likewise checks for prices tied to this very meter; if any exist, meter 0 prices
                ' are excluded.
                Dim ptt2 As String = "select zaehler_id from t_em_tarif_preise" & vbNewLine
                ptt2 = ptt2 & "where artikel_id = " & ArtikelRow("artikel_id") & " and zaehler_id =" & m_ZaehlerId & vbCrLf
                Dim pttt As DataTable = m_datasource.RunQuery(ptt2)

                ' Below GroupLevel 9999, the preis column already includes preisfaktor when that
                ' factor is set and not 0; otherwise the plain row is read.
                If m_secPolicyArtikelaufsummierung.GroupLevel < 9999 Then

                    si = "SELECT PREIS_ID,GRUPPE,ARTIKEL_ID,VERSORGER_ID,TARIF_ID,ZAEHLER_ID,ZEIT_VON,ZEIT_BIS ," & vbNewLine
                    si = si & "case when preisfaktor is null  then preis  else case when PreisFaktor = 0 then PREIS else PREIS*preisfaktor end end as preis,UID,DATUM_ERFASSUNG" & vbNewLine
                Else

                    si = "SELECT * " & vbNewLine

                End If

                si = si & " FROM T_EM_TARIF_PREISE WHERE artikel_id=" & ArtikelRow("artikel_id") & vbNewLine

                If ptta.Rows.Count > 0 Then
                    si = si & "  and ((versorger_id=0 or versorger_id=" & versorgerid & ")   and (tarif_id=" & varifid & ")" & vbNewLine
                Else
                    si = si & "  and ((versorger_id=0 or versorger_id=" & versorgerid & ")   and (tarif_id=0 or tarif_id=" & varifid & ")" & vbNewLine
                End If

                ' This zaehler clause also closes the parenthesis opened in the supplier and
                ' tariff clause.
                If pttt.Rows.Count > 0 Then
                    si = si & " and ( zaehler_id=" & zaehlerid & "))  " & vbNewLine
                Else
                    si = si & " and (zaehler_id=0 or zaehler_id=" & zaehlerid & "))    " & vbNewLine
                End If

                ' Sorted ascending by from and to date, so later ranges are handled after earlier
                ' ones and can overwrite a slot at the same level.
                si = si & "  order by  artikel_id,ZEIT_VON asc ,ZEIT_BIS asc, versorger_id,tarif_id,zaehler_id" & vbNewLine

                Dim sqlab As DataTable = m_datasource.RunQuery(si)


                For Each row As DataRow In sqlab.Rows

                    Dim vxzv, vxzb As Integer
                    vxzv = 0
                    vxzb = 0

                    ' vxzv and vxzb become the date part of the range bounds as numbers, but only
                    ' for values longer than eight characters; shorter ones stay 0. A to-date
                    ' under eight characters, such as an empty one, counts as open and becomes
                    ' 29999999.
                    If row("zeit_von").ToString.Length > 8 Then
                        vxzv = Strings.Left(row("zeit_von"), 8)
                    End If
                    If row("zeit_bis").ToString.Length > 8 Then
                        vxzb = Strings.Left(row("zeit_bis"), 8)
                    End If

                    If row("zeit_bis").ToString.Length < 8 Then
                        vxzb = 29999999
                    End If


                    ' The String period bounds are compared with the Integer range bounds as
                    ' numbers. A row is taken when the period start lies within its range, bounds
                    ' included. It is also taken when the range begins before the period end and
                    ' ends after the period start.
                    If (zeitvon > vxzv Or zeitvon = vxzv) And (zeitvon = vxzb Or zeitvon < vxzb) Or (zeitbis > vxzv Or zeitvon = vxzv) And (zeitbis = vxzb Or zeitvon < vxzb) Then

                        '-------alten Preis laden

                        z1tarifpreis = 999999999
                        z3tarifpreis = 999999999
                        ' Level 0 takes the price of any matched row.
                        vtarifpreis = row("preis")
                        vonzeit = vxzv
                        bisZeit = vxzb

                        '-----Z1 preis laden

                        If row("versorger_id") = versorgerid Then

                            ' Level 1 needs the row's supplier to equal the meter's supplier.
                            z1tarifpreis = row("preis")

                            vonzeit = vxzv
                            bisZeit = vxzb

                        End If

                        If (row("versorger_id") = versorgerid Or row("versorger_id") = 0) And (row("tarif_id") = varifid Or row("tarif_id") = 0) And row("zaehler_id") = zaehlerid Then

                            ' Level 3 needs the exact meter, with supplier and tariff each
                            ' matching or 0.
                            z3tarifpreis = row("preis")

                            vonzeit = vxzv
                            bisZeit = vxzb

                        End If
                        ' Looks for a slot with the same from-date and the same or an open
                        ' to-date, and the last such slot wins; pospos 0 opens a new slot.
                        Dim pospos As Integer = 0

                        If cue > 0 Then
                            For maxider As Integer = 1 To cue
                                If vonzeit = Fvon(maxider) And (bisZeit = Fbis(maxider) Or Fbis(maxider) = 29999999) Then
                                    pospos = maxider
                                End If
                            Next
                        End If

                        If pospos = 0 Then
                            cue = cue + 1
                            stelleartikelCue = cue
                        Else
                            stelleartikelCue = pospos
                        End If

                        ' Levels are applied from low to high, each only where it may overwrite.
                        ' Level 0 fills a new slot or one still at level 0, level 1 one at level 0
                        ' or 1, and level 3 always. Example: a row with supplier 0 and meter 0
                        ' sets a slot to level 0. A later row for that range with the meter's
                        ' supplier lifts it to level 1, and a third row with supplier 0 and meter
                        ' 0 then leaves it as it is.
                        If vtarifpreis < 999999999 AndAlso (pospos = 0 OrElse preisFaktor(stelleartikelCue) = 0) Then

                            preis(stelleartikelCue) = vtarifpreis
                            Fvon(stelleartikelCue) = vonzeit
                            Fbis(stelleartikelCue) = bisZeit
                            preisFaktor(stelleartikelCue) = 0

                        End If

                        If z1tarifpreis < 999999999 AndAlso (pospos = 0 OrElse preisFaktor(stelleartikelCue) <= 1) Then

                            preis(stelleartikelCue) = z1tarifpreis
                            Fvon(stelleartikelCue) = vonzeit
                            Fbis(stelleartikelCue) = bisZeit
                            preisFaktor(stelleartikelCue) = 1

                        End If

                        If z2tarifpreis < 999999999 Then

                            preis(stelleartikelCue) = z2tarifpreis
                            Fvon(stelleartikelCue) = vonzeit
                            Fbis(stelleartikelCue) = bisZeit
                            preisFaktor(stelleartikelCue) = 2

                        End If

                        If z3tarifpreis < 999999999 Then

                            preis(stelleartikelCue) = z3tarifpreis
                            Fvon(stelleartikelCue) = vonzeit
                            Fbis(stelleartikelCue) = bisZeit
                            preisFaktor(stelleartikelCue) = 3

                        End If

                    End If

                Next

                Dim neueVondatum As Date = ende.AddDays(1)


                Dim neueperjahr = DateDiff(DateInterval.Year, vorstartdatum, neueVondatum, , ) / 365
                Dim neueperMonat = DateDiff(DateInterval.Month, vorstartdatum, neueVondatum, , )

                If Vrow("art") <> "MO" Then
                End If

                ' With no matching price row, slot 1 keeps its preset and is written at price 0.
                If cue = 0 Then
                    cue = 1
                End If

                Dim grow As Integer = -1

                ' Only slots at the highest level among all slots get a detail row; with slot
                ' levels 0, 3 and 3, only the last two are written.
                Dim MaxFaktor As Integer = 0
                For x As Integer = 1 To cue
                    If MaxFaktor < preisFaktor(x) Then
                        MaxFaktor = preisFaktor(x)
                    End If
                Next

                ' grow equals i - 1 for every slot, whether that slot is written or not.
                For i As Integer = 1 To cue
                    grow = grow + 1

                    If preisFaktor(i) = MaxFaktor Then

                        Dim DialogWasser As Double = 0

                        ' For WAF and WAE, MENGE comes from a detail row of any meter with the
                        ' same zaehler_nr, a WAF or WAE article, and a ZEIT_VON of zeitvon
                        ' followed by 0000. The last row of the descending sort, the one with the
                        ' earliest ZEIT_BIS, is used. DialogWasser stays 0 when no row matches or
                        ' the meter has no number.
                        If Vrow("kurzname") = "WAF" Or Vrow("kurzname") = "WAE" Then

                            If LZDTA.Rows(0).Item("zaehler_nr").ToString.Length > 0 Then

                                Dim wasserCueStatement As String = "SELECT T_EM_ZAEHLER.ZAEHLER_NR, T_EM_ZAEHLER.ZAEHLER_ART, T_EM_VERBRAUCH_DETAIL.ARTIKEL_ID, T_EM_ARTIKEL.KURZNAME, T_EM_VERBRAUCH_DETAIL.ZEIT_VON, T_EM_VERBRAUCH_DETAIL.ZEIT_BIS, T_EM_VERBRAUCH_DETAIL.VB_ID, T_EM_VERBRAUCH_DETAIL.EBB_ID, T_EM_ZAEHLER.ZAEHLER_ID, T_EM_ENERGIE.KURZBEZ, T_EM_VERBRAUCH_DETAIL.MENGE "
                                wasserCueStatement = wasserCueStatement & " FROM (T_EM_ZAEHLER INNER JOIN (T_EM_VERBRAUCH_DETAIL INNER JOIN T_EM_ARTIKEL ON T_EM_VERBRAUCH_DETAIL.ARTIKEL_ID = T_EM_ARTIKEL.ARTIKEL_ID) ON T_EM_ZAEHLER.ZAEHLER_ID = T_EM_VERBRAUCH_DETAIL.ZAEHLER_ID) INNER JOIN T_EM_ENERGIE ON T_EM_ZAEHLER.ENERGIETRAEGER = T_EM_ENERGIE.ENT_ID" & vbTab & vbTab
                                wasserCueStatement = wasserCueStatement & vbTab & "WHERE (((T_EM_ZAEHLER.ZAEHLER_NR)='" & LZDTA.Rows(0).Item("zaehler_nr") & "') AND (((T_EM_ARTIKEL.KURZNAME)='WAF')OR ((T_EM_ARTIKEL.KURZNAME)='WAE') )AND ((T_EM_VERBRAUCH_DETAIL.ZEIT_VON)='" & zeitvon & "0000') )" & vbTab & vbTab
                                wasserCueStatement = wasserCueStatement & vbTab & "ORDER BY T_EM_VERBRAUCH_DETAIL.ZEIT_VON DESC , T_EM_VERBRAUCH_DETAIL.ZEIT_BIS DESC;"

                                Dim Dtablewasser As DataTable = m_datasource.RunQuery(wasserCueStatement)

                                If Dtablewasser.Rows.Count >= 1 Then
                                    DialogWasser = Dtablewasser.Rows(Dtablewasser.Rows.Count - 1)("menge")
                                End If
                            End If
                        End If


                        ' m_VerbrauchsID gets the new header's vb_id as soon as a detail row is
                        ' written.
                        m_VerbrauchsID = newverbrauch.Item("vb_id")

                        insertstatement = "INSERT INTO  T_EM_VERBRAUCH_DETAIL (VB_ID,POSNR,ebb_id,PREIS_ID,ARTIKEL_ID,VERSORGER_ID,TARIF_ID,ZAEHLER_ID,ZEIT_VON,ZEIT_BIS,MENGE,MENGE_VE,MENGE_A,MENGE_E,PREIS,UID,DATUM_ERFASSUNG,vmenge,preis_e,preis_a,mefaktor)"
                        insertstatement = insertstatement & "values(" & newverbrauch.Item("vb_id") & ","
                        ' Slot i gets posnr plus i - 1, so with posnr 10, slot 1 gets 10 and slot
                        ' 3 gets 12.
                        If i > 1 Then
                            insertstatement = insertstatement & ArtikelRow("posnr") + grow
                        Else
                            insertstatement = insertstatement & ArtikelRow("posnr")
                        End If

                        insertstatement = insertstatement & "," & m_EbbID & ",0," & ArtikelRow("artikel_id") & "," & LZDTA.Rows(0).Item("versorger_id") & "," & LZDTA.Rows(0).Item("tarif_id") & "," & m_ZaehlerId & ","

                        ' Each detail row covers the overlap of its slot and the period. A slot
                        ' from-date is used only when it is later than the period start, and a
                        ' to-date only when it is earlier than the period end. A slot from-date of
                        ' 0 with the open end 29999999 yields the full period.
                        If Fvon(i) > "0" And Fvon(i) > zeitvon Then
                            insertstatement = insertstatement & "'" & Fvon(i) & "',"
                        Else
                            insertstatement = insertstatement & "'" & zeit_von & "',"
                        End If
                        If Fbis(i) > "0" And Fbis(i) < zeitbis Then
                            insertstatement = insertstatement & "'" & Fbis(i) & "',"
                        Else
                            insertstatement = insertstatement & "'" & ZeitraumBis & "',"
                        End If

                        If Vrow("kurzname") = "WAF" Or Vrow("kurzname") = "WAE" Then
                            insertstatement = insertstatement & DialogWasser.ToString.Replace(",", ".")
                        Else
                            insertstatement = insertstatement & "0"
                        End If

                        ' mefaktor defaults to 1 and vmenge to 0 when the article leaves them
                        ' null; a decimal comma in vmenge is turned into a dot before the
                        ' invariant parse.
                        Dim Faktor As Double = 1

                        If IsDBNull(ArtikelRow("mefaktor")) = False Then
                            Faktor = ArtikelRow("mefaktor")
                        End If
                        Dim Vmenge As Double = 0.0

                        If IsDBNull(ArtikelRow("vmenge")) = False Then
                            Vmenge = Double.Parse(Replace(ArtikelRow("vmenge"), ",", "."), System.Globalization.CultureInfo.InvariantCulture)
                        End If

                        ' From the second slot on, a ZD article gets start reading 0. TatifMenge
                        ' is set again only for the next article, so its later slots keep the 0.
                        If grow = 1 Then
                            If Vrow("art") = "ZD" Then
                                TatifMenge = 0
                            End If
                        End If

                        ' Numbers go into the SQL text with any decimal comma replaced by a dot,
                        ' since culture formatting may use a comma. In order: MENGE_VE 0, MENGE_A
                        ' the carried reading, MENGE_E 0, PREIS the slot price, the user,
                        ' getdate(), vmenge, preis_e 0, preis_a the carried price, and mefaktor.
                        insertstatement = insertstatement & ",0," & Replace(TatifMenge, ",", ".") & ",0," & preis(i).ToString.Replace(",", ".") & "," & m_UID & ",getdate()," & Vmenge.ToString.Replace(",", ".") & ",0," & TarifPreis.ToString.Replace(",", ".") & "," & Faktor.ToString.Replace(",", ".") & ")"
                        m_datasource.ExcecuteNonQuery(insertstatement)
                        ' DialogResult OK is set after each detail row that is written.
                        Me.DialogResult = DialogResult.OK

                    End If

                Next

            Next

            Return True

        Catch ex As Exception
            ' Any failure ends here with False, including a missing row at a Rows(0) lookup; this
            ' handler does not undo rows written before the failure.
            MsgBox("Fehler beim anlegen von einem Verbrauch. " & ex.Message, MsgBoxStyle.Exclamation)
            Return False
        End Try


    End Function

End Class
