' Reads area, volume, meter and HGT figures for a report form by building SQL text and running it
' through the data source, reading either the first row or the whole table. M2AbfrageGesamt and
' GETHGT fill dictionaries the caller owns. Each skips all queries when its key (the year or the
' type group) is already present, so repeated calls reuse earlier results. GETHGT and the button
' handler share the form field m_EbbID: it is reset, filled by SetEbbID and then read as a
' comma-separated ID list. GETHGT also appends IDs that lack a matching allocation row to
' m_listTM2. The meter helpers follow one or two links of the NachfolgeZaehler column.
Imports TORTERIO.XMLStructure
Imports TORTERIO.BLL
Imports System.Data.SqlClient
Imports Microsoft.Reporting.WinForms

Partial Public Class FReport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Adds the allocated area (rows with bezgr_id 1) of the comma-separated EBB IDs for
    ''' currentJahr into tM2 and returns that same dictionary, typed as Object because no return
    ''' type is declared. An ID counts only if it has a counted consumption record (zaehl_ja 'J')
    ''' for that year. Example: IDs "5,7", where ID 5 has rows of years Y-1 (100) and Y (80) and ID
    ''' 7 only has Y-2 (50). ID 5 adds 80 in the loop, ID 7 adds 50 through the fallback, so tM2(Y)
    ''' becomes 130.
    ''' </summary>
    Public Shared Function M2AbfrageGesamt(ByVal ds As TORTERIODataSource, ByVal EbbIDs As String, ByVal currentJahr As Integer, ByVal tM2 As Dictionary(Of Integer, Double))
        Try
            Dim wert As Double
            Dim dEBB As Boolean = False
            ' listJahre is shared by all IDs and never cleared. After the first ID contributes,
            ' later IDs skip the per-row loop and are handled by the fallback query below, which
            ' takes their latest allocation up to currentJahr.
            Dim listJahre As List(Of Integer) = New List(Of Integer)
            If Not tM2.ContainsKey(currentJahr) Then

                ' Each piece is inserted unquoted into the SQL text, so EbbIDs must be a
                ' comma-separated list of numeric IDs.
                Dim arrayEbbIDs As Array = EbbIDs.Split(",")
                For Each curEbbID As String In arrayEbbIDs

                    ' Only the existence of a row matters here; vb_id itself is not read.
                    Dim stra As String = "select vb_id from t_em_verbrauch left join t_em_zaehler on t_em_zaehler.zaehler_id = t_em_verbrauch.zaehler_id  where t_em_verbrauch.ebb_id=" & curEbbID & " and jahr = '" & currentJahr & "' and zaehl_ja='J'"
                    Dim t2 As DataTable = ds.RunQuery(stra)
                    If t2.Rows.Count > 0 Then

                        Dim strMenge As String = "select * from t_em_zuw_bezgr_ebb where ebb_id = " & curEbbID & " and bezgr_id = 1  " & " order by datumvon"
                        Dim t As DataTable = ds.RunQuery(strMenge)
                        If t.Rows.Count > 0 Then
                            For Each row As DataRow In t.Rows
                                ' Once currentJahr is in listJahre, the remaining rows are
                                ' skipped, so this loop adds at most one row per ID: the first in
                                ' datumvon order.
                                If Not listJahre.Contains(currentJahr) Then

                                    ' The year is taken from the first four characters of
                                    ' datumvon. If they are not numeric, the conversion throws and
                                    ' the error is passed to the caller.
                                    Dim svon As String = row("datumvon").ToString.Substring(0, 4)
                                    Dim vonjahr As Double = svon

                                    If vonjahr = currentJahr Then
                                        ' Remove followed by Add replaces the running total,
                                        ' adding this menge to what earlier IDs contributed.
                                        If tM2.ContainsKey(currentJahr) Then
                                            Dim wert2 As Double = tM2(currentJahr)
                                            tM2.Remove(currentJahr)
                                            tM2.Add(currentJahr, (row("menge") + wert2))
                                            dEBB = True
                                            listJahre.Add(currentJahr)
                                        Else
                                            tM2.Add(currentJahr, row("menge"))
                                            dEBB = True
                                            listJahre.Add(currentJahr)
                                        End If

                                    End If
                                End If
                            Next
                            ' Runs when no row of this ID was added in the loop. Sorting datumvon
                            ' descending under the year filter takes the most recent allocation
                            ' that began in or before currentJahr, e.g. a row from Y-2 when
                            ' currentJahr is Y.
                            If Not dEBB Then
                                Dim str As String = "select * from t_em_zuw_bezgr_ebb where ebb_id = " & curEbbID & " and bezgr_id = 1  and substring(datumvon,1,4)  <= '" & currentJahr & "'" & "  order by datumvon desc"
                                Dim ds_row As System.Data.DataRow = ds.GetFirstRow(str)
                                If Not ds_row Is Nothing Then
                                    If tM2.ContainsKey(currentJahr) Then
                                        Dim wert2 As Double = tM2(currentJahr)
                                        tM2.Remove(currentJahr)
                                        tM2.Add(currentJahr, (ds_row("menge") + wert2))
                                        listJahre.Add(currentJahr)
                                    Else
                                        tM2.Add(currentJahr, ds_row("menge"))
                                        listJahre.Add(currentJahr)
                                    End If
                                End If
                            End If
                        End If
                    End If
                    ' Reset so the next ID is judged on its own rows.
                    dEBB = False
                Next
            End If
            Return tM2
        Catch ex As Exception
            ' The entry for currentJahr was absent on entry, so it is removed before the error
            ' is passed on.
            If tM2 IsNot Nothing Then tM2.Remove(currentJahr)
            Throw
        End Try
    End Function
    ''' <summary>
    ''' For one type group, sums the allocated area (bezgr_id 1) of the type's EBBs for jahr and for
    ''' the basis year in tbhgtbasis. It also sums the same areas weighted by each EBB's HGT year
    ''' value, then stores the four sums under typgruppe. Example: areas 200 and 300 with HGT year
    ''' values 3000 and 2800 give m2 = 500 and M2HGT = 200*3000 + 300*2800 = 1440000.
    ''' </summary>
    Private Sub GETHGT(ByRef tDicM2 As Dictionary(Of String, Double), ByRef tDicM2HGT As Dictionary(Of String, Double), ByRef tDicM2HGTBasisJahr As Dictionary(Of String, Double), ByRef tDicM2BasisJahr As Dictionary(Of String, Double), ByVal typgruppe As String, ByVal jahr As String, ByRef tListEbbIDs As List(Of Integer), ByRef tListEbbIDsBasis As List(Of Integer), ByVal EBBTypID As Integer)
        Try
            ' A type group already in tDicM2 is treated as fully computed; the other three
            ' dictionaries are not checked.
            If Not tDicM2.ContainsKey(typgruppe) Then
                ' The lists are cleared for each new type group, so on return they hold the IDs
                ' weighted for jahr and for the basis year.
                tListEbbIDs.Clear()
                tListEbbIDsBasis.Clear()
                Dim m2 As Double = 0.0
                Dim M2HGT As Double = 0.0
                Dim m2Basis As Double = 0.0
                Dim M2HGTBasis As Double = 0.0

                ' m_EbbID is cleared before SetEbbID; afterwards it is read as comma-separated IDs
                ' with a possible trailing comma.
                m_EbbID = ""
                Dim dr As DataRow = m_datasource.GetFirstRow("select typ_id from t_em_ebbtyp where typbezeichnung='" & Replace(typgruppe, "'", "''") & "'")

                ' If no type matches the name, dr is Nothing. The exception is passed on and no
                ' entries are added.
                SetEbbID(dr("typ_id"))

                m_EbbID = m_EbbID.TrimEnd(",")
                Dim arr As String() = m_EbbID.Split(",")
                For x As Integer = 0 To arr.Length - 1

                    ' jahr goes into this query unquoted but is quoted in the next one, so it must
                    ' be a numeric year.
                    Dim stra As String = "select vb_id from t_em_verbrauch left join t_em_zaehler on t_em_zaehler.zaehler_id = t_em_verbrauch.zaehler_id  where t_em_verbrauch.ebb_id=" & arr(x) & " and jahr=" & jahr & " and zaehl_ja='J'"
                    Dim t2 As DataRow = m_datasource.GetFirstRow(stra)
                    If Not t2 Is Nothing Then
                        ' Takes the latest allocation starting in or before jahr; ties on datumvon
                        ' go to the later datumbis.
                        Dim str As String = "select * from t_em_zuw_bezgr_ebb where ebb_id = " & arr(x) & " and bezgr_id = 1 and substring(datumvon,1,4)  <= '" & jahr & "' " & "order by datumvon desc,datumbis desc"
                        Dim ds_row As DataRow = m_datasource.GetFirstRow(str)

                        If Not ds_row Is Nothing Then
                            ' Area for jahr is added only for EBBs with a counted consumption
                            ' record in jahr, while the basis-year sums below do not check
                            ' consumption.
                            m2 += ds_row("menge")

                            ' arr(x) is a string converted implicitly for the Integer list. If an
                            ' ID appears twice in m_EbbID, its area enters m2 twice but M2HGT only
                            ' once.
                            If Not tListEbbIDs.Contains(arr(x)) Then
                                Dim ds_rowHGT As DataRow = m_datasource.GetFirstRow("select adrhg from t_em_ebb where ebb_id=" & arr(x))
                                M2HGT += ds_row("menge") * AbfrageHGTEBB_Jahreswert(ds_rowHGT("adrhg"), jahr, m_datasource)
                                tListEbbIDs.Add(arr(x))
                            End If
                        Else
                            ' Collects IDs that have consumption but no allocation row. The same
                            ' ID can be added again in the basis-year branch.
                            m_listTM2.Add(arr(x))
                        End If
                    End If
                    ' Same lookup for the basis year, read from the text of tbhgtbasis and
                    ' independent of the consumption check above.
                    Dim stkra As String = "select * from t_em_zuw_bezgr_ebb where ebb_id = " & arr(x) & " and bezgr_id = 1 and substring(datumvon,1,4)  <= '" & Me.tbhgtbasis.Text & "' " & "order by datumvon desc"
                    Dim ds_rowBasis As DataRow = m_datasource.GetFirstRow(stkra)
                    If ds_rowBasis IsNot Nothing Then
                        m2Basis += ds_rowBasis("menge")
                        If Not tListEbbIDsBasis.Contains(arr(x)) Then
                            Dim ds_rowHGT As DataRow = m_datasource.GetFirstRow("select adrhg from t_em_ebb where ebb_id=" & arr(x))
                            M2HGTBasis += ds_rowBasis("menge") * AbfrageHGTEBB_Jahreswert(ds_rowHGT("adrhg"), Me.tbhgtbasis.Text, m_datasource)
                            tListEbbIDsBasis.Add(arr(x))
                        End If
                    Else
                        m_listTM2.Add(arr(x))
                    End If
                Next

                ' All four dictionaries get the key together. If any Add throws, the error is
                ' passed on and later dictionaries stay without the entry.
                tDicM2.Add(typgruppe, m2)
                tDicM2HGT.Add(typgruppe, M2HGT)
                tDicM2HGTBasisJahr.Add(typgruppe, M2HGTBasis)
                tDicM2BasisJahr.Add(typgruppe, m2Basis)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when d is the last day of its month, since adding one day then lands in another
    ''' month. For the largest Date value, DateAdd throws and the catch returns False.
    ''' </summary>
    Public Shared Function IstLetzterTagImMonat(ByVal d As Date) As Boolean
        Try
            If Month(d) <> Month(DateAdd("d", 1, d)) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sums gross volume, floor area times mean storey height, over current area items with
    ''' gewerk_id 61 whose rkv_id starts with tliegid. Both values are parsed from the ATTRIBUTES
    ''' text inside SQL and multiplied per item. The results are summed per full rkv_id, and those
    ''' sums are added up here.
    ''' </summary>
    Public Shared Function GetKubatur(ByVal ds As TORTERIODataSource, ByVal tliegid As String) As Double
        Try

            Dim s As String = ""
            s += vbTab & vbTab & "select " & vbNewLine
            s += vbTab & "left(rkv_id,6) as rkv_id," & vbNewLine
            ' Text that ISNUMERIC rejects counts as 0, so an item without a usable area or height
            ' adds nothing. Example: "120,5m2" becomes 120.5 and "3,0m" becomes 3.0, giving 361.5.
            s += vbTab & "sum(case when isnumeric(geschossfl)=1 then convert(float,geschossfl) else 0 end *" & vbNewLine
            s += vbTab & "case when isnumeric(hoehe)=1 then convert(float,hoehe) else 0 end) as brutto_volumen" & vbTab & vbNewLine
            s += "from (" & vbNewLine
            s += "select rkv_id," & vbNewLine
            s += vbTab & "Replace( Replace (" & vbNewLine
            s += vbTab & "(" & vbNewLine
            ' The offsets 16, 10, 23 and 22 are the label lengths, so SUBSTRING starts right after
            ' the label. It stops before the next two-character sequence backslash-n, which
            ' separates attributes in this text.
            s += vbTab & "CASE charindex('GESCHOSSFLAECHE:',T_ITEMS_AREA.ATTRIBUTES,0)" & vbNewLine
            s += vbTab & "WHEN 0 THEN ''" & vbNewLine
            s += vbTab & "ELSE" & vbNewLine
            s += vbTab & "SUBSTRING(T_ITEMS_AREA.ATTRIBUTES, charindex('GESCHOSSFLAECHE:',T_ITEMS_AREA.ATTRIBUTES,0)  + 16 ," & vbNewLine
            s += vbTab & "charindex('\n',T_ITEMS_AREA.ATTRIBUTES, charindex('GESCHOSSFLAECHE:',T_ITEMS_AREA.ATTRIBUTES,0)  + 16) -" & vbNewLine
            s += vbTab & "(charindex('GESCHOSSFLAECHE:',T_ITEMS_AREA.ATTRIBUTES,0)  + 16))" & vbNewLine
            s += vbTab & "END" & vbNewLine
            ' If both the GESCHOSSFLAECHE and FLAECHE labels occur, their value texts are joined
            ' end to end before conversion.
            s += vbTab & "+" & vbNewLine
            s += vbTab & "CASE charindex('\nFLAECHE:',T_ITEMS_AREA.ATTRIBUTES,0)" & vbNewLine
            s += vbTab & "WHEN 0 THEN ''" & vbNewLine
            s += vbTab & "ELSE" & vbNewLine
            s += vbTab & "SUBSTRING(T_ITEMS_AREA.ATTRIBUTES, charindex('\nFLAECHE:',T_ITEMS_AREA.ATTRIBUTES,0)  + 10 ," & vbNewLine
            s += vbTab & "charindex('\n',T_ITEMS_AREA.ATTRIBUTES, charindex('\nFLAECHE:',T_ITEMS_AREA.ATTRIBUTES,0)  + 10) -" & vbNewLine
            s += vbTab & "(charindex('\nFLAECHE:',T_ITEMS_AREA.ATTRIBUTES,0)  + 10))" & vbNewLine
            s += vbTab & "END" & vbNewLine
            s += vbTab & "),'m2',''),',','.')" & vbNewLine
            s += vbTab & "AS geschossfl," & vbNewLine
            s += vbNewLine
            s += vbTab & "replace(replace(replace(replace(" & vbNewLine
            s += vbTab & "CASE charindex('MITTLERE_GESCHOSSHOEHE:',T_ITEMS_AREA.ATTRIBUTES,0)" & vbNewLine
            s += vbTab & "WHEN 0 THEN ''" & vbNewLine
            s += vbTab & "ELSE" & vbNewLine
            s += vbTab & "SUBSTRING(T_ITEMS_AREA.ATTRIBUTES, charindex('MITTLERE_GESCHOSSHOEHE:',T_ITEMS_AREA.ATTRIBUTES,0)  + 23 ," & vbNewLine
            s += vbTab & "charindex('\n',T_ITEMS_AREA.ATTRIBUTES, charindex('MITTLERE_GESCHOSSHOEHE:',T_ITEMS_AREA.ATTRIBUTES,0)  + 23) -" & vbNewLine
            s += vbTab & "(charindex('MITTLERE_GESCHOSSHOEHE:',T_ITEMS_AREA.ATTRIBUTES,0)  + 23))" & vbNewLine
            s += vbTab & "END " & vbNewLine
            s += vbTab & "+" & vbNewLine
            ' The height is searched under both spellings, OE and Ö; the Ö label is one character
            ' shorter, hence 22.
            s += vbTab & "CASE charindex('MITTLERE_GESCHOSSHÖHE:',T_ITEMS_AREA.ATTRIBUTES,0)" & vbNewLine
            s += vbTab & "WHEN 0 THEN ''" & vbNewLine
            s += vbTab & "ELSE" & vbNewLine
            s += vbTab & "SUBSTRING(T_ITEMS_AREA.ATTRIBUTES, charindex('MITTLERE_GESCHOSSHÖHE:',T_ITEMS_AREA.ATTRIBUTES,0)  + 22 ," & vbNewLine
            s += vbTab & "charindex('\n',T_ITEMS_AREA.ATTRIBUTES, charindex('MITTLERE_GESCHOSSHÖHE:',T_ITEMS_AREA.ATTRIBUTES,0)  + 22) -" & vbNewLine
            s += vbTab & "(charindex('MITTLERE_GESCHOSSHÖHE:',T_ITEMS_AREA.ATTRIBUTES,0)  + 22))" & vbNewLine
            s += vbTab & "END" & vbNewLine
            ' '+' and 'm2' are removed before 'm', so a unit of m2 leaves no stray 2. Commas
            ' become dots for the float conversion.
            s += "    ,'+',''),'m2',''),'m',''),',','.')" & vbNewLine
            s += vbTab & "as hoehe" & vbNewLine
            s += vbNewLine
            s += vbTab & "from t_items_area" & vbNewLine
            ' Only the first six characters of rkv_id are compared, so a tliegid of another length
            ' matches nothing.
            s += vbTab & "where gewerk_id=61 and end_date is null and rkv_id is not null and left(rkv_id,6) ='" & Replace(tliegid, "'", "''") & "'" & vbNewLine
            s += ") as ges" & vbNewLine
            ' Grouping is by the full rkv_id, so several rows can share one six-character prefix;
            ' the loop below adds them.
            s += "group by rkv_id" & vbNewLine

            ' With no matching rows the result stays 0.
            Dim AKubatur As Double = 0
            Dim dt As DataTable = ds.RunQuery(s)
            For Each dr As DataRow In dt.Rows
                AKubatur += dr("brutto_volumen")
            Next

            ' Any failure is passed to the caller.
            Return AKubatur
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Finds the meter whose NachfolgeZaehler holds zaehler_id. If that meter has consumption
    ''' records for jahr, it also finds the meter pointing at it and returns both as a quoted pair,
    ''' setting zaehler_nr to the older meter's number. Otherwise it returns the first meter's id
    ''' unquoted with its number. With no match it returns "-1" and leaves zaehler_nr unchanged.
    ''' Example: NachfolgeZaehler links 3 to 7 to 9, zaehler_id 9, meter 7 with records in jahr:
    ''' returns "'3','7'".
    ''' </summary>
    Public Shared Function GetNachfolgezaehler(ByVal ds As TORTERIODataSource, ByVal zaehler_id As Integer, ByRef zaehler_nr As String, ByVal jahr As String) As String
        Try

            Dim str As String = "select zaehler_id,zaehler_nr from t_em_zaehler where NachfolgeZaehler='" & zaehler_id & "'"
            Dim rw As DataRow = ds.GetFirstRow(str)

            If Not rw Is Nothing AndAlso Not IsDBNull(rw("zaehler_id")) Then
                Dim strbase As String = "select zaehler_id,zaehler_nr from t_em_zaehler where NachfolgeZaehler='" & rw("zaehler_id") & "'"
                strbase = strbase & " and nachfolgezaehler in (select zaehler_id from t_em_verbrauch where jahr='" & Replace(jahr, "'", "''") & "' and zaehler_id='" & rw("zaehler_id") & "')"
                Dim rwbase As DataRow = ds.GetFirstRow(strbase)
                If Not rwbase Is Nothing Then
                    If Not IsDBNull(rwbase("zaehler_id")) Then

                        zaehler_nr = rwbase("zaehler_nr")
                        Return ("'" & rwbase("zaehler_id") & "','" & rw("zaehler_id") & "'")

                    End If
                End If
                ' Also reached when the second-step row has a null id.
                zaehler_nr = rw("zaehler_nr")
                Return rw("zaehler_id")
            End If
            ' -1 is returned as the string "-1" when no meter matches. An exception is passed to
            ' the caller.
            Return -1
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Works in the other direction: reads the NachfolgeZaehler of zaehler_id. If that meter has
    ''' consumption records for jahr, it also reads that meter's own NachfolgeZaehler. Example with
    ''' links 3 to 7 to 9 and zaehler_id 3: it returns "'9','7'" if meter 7 has records, otherwise
    ''' "7". With no successor it returns "-1".
    ''' </summary>
    Public Shared Function GetVorgaengerzaehler(ByVal ds As TORTERIODataSource, ByVal zaehler_id As Integer, ByVal jahr As String) As String
        Try

            Dim str As String = "select nachfolgezaehler from t_em_zaehler where zaehler_id='" & zaehler_id & "'"
            Dim rw As DataRow = ds.GetFirstRow(str)
            If Not rw Is Nothing AndAlso Not IsDBNull(rw("nachfolgezaehler")) Then
                Dim strbase As String = "select nachfolgezaehler from t_em_zaehler where zaehler_id='" & rw("nachfolgezaehler") & "' "
                strbase = strbase & " and ZAEHLER_ID in (select zaehler_id from t_em_verbrauch where jahr='" & Replace(jahr, "'", "''") & "' and zaehler_id='" & rw("nachfolgezaehler") & "')"
                Dim rwbase As DataRow = ds.GetFirstRow(strbase)
                If Not rwbase Is Nothing Then
                    If Not IsDBNull(rwbase("nachfolgezaehler")) Then
                        Return ("'" & rwbase("nachfolgezaehler") & "','" & rw("nachfolgezaehler") & "'")
                    End If
                End If
                Return rw("nachfolgezaehler")
            End If
            Return -1
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Reads the value for location ort, jahr and the given month from that month's column of
    ''' t_em_hgt. Without a row, or with a null value, the function ends without Return and yields 0
    ''' for Double.
    ''' </summary>
    Public Shared Function GetMonatsHGTByOrtJahrMonat(ByVal ort As String, ByVal jahr As String, ByVal Monat As Integer, ByVal ds As TORTERIODataSource) As Double
        Try

            Dim str As String = "select "
            ' Monat is compared with string literals through implicit conversion. A month outside
            ' 1 to 12 leaves no column name, the query fails, and the error is passed on.
            If Monat = "1" Then
                ' Only January's column name carries surrounding spaces; the others rely on the
                ' space after "select" and before "as wert".
                str = str & " Jan "
            ElseIf Monat = "2" Then
                str = str & "Feb"
            ElseIf Monat = "3" Then
                str = str & "Mar"
            ElseIf Monat = "4" Then
                str = str & "Apr"
            ElseIf Monat = "5" Then
                str = str & "Mai"
            ElseIf Monat = "6" Then
                str = str & "Jun"
            ElseIf Monat = "7" Then
                str = str & "Jul"
            ElseIf Monat = "8" Then
                str = str & "Aug"
            ElseIf Monat = "9" Then
                str = str & "Sep"
            ElseIf Monat = "10" Then
                str = str & "Okt"
            ElseIf Monat = "11" Then
                str = str & "Nov"
            ElseIf Monat = "12" Then
                str = str & "Dez"
            End If
            str = str & " as wert from t_em_hgt where adrhg='" & Replace(ort, "'", "''") & "' and jahr='" & Replace(jahr, "'", "''") & "'"
            Dim rw As DataRow = ds.GetFirstRow(str)
            If Not rw Is Nothing Then
                If Not IsDBNull(rw("wert")) Then
                    Return (rw("wert"))
                End If
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Shared Sub WriteToZwischenablage(ByVal meldung As String)
    End Sub
    Public Shared Sub WriteToZwischenablage2(ByVal meldung As String)
    End Sub

    ''' <summary>
    ''' Gathers the EBB IDs for the Energietraeger report and runs it. It takes explicit IDs from
    ''' m_ebbIDs, then the IDs of the selected types through SetEbbID, and if none result, every EBB
    ''' in t_em_ebb. The report's outcome is shown as a message; any exception is shown as an error
    ''' message instead.
    ''' </summary>
    Private Sub cmdEnergietraegerDetail_Click(sender As Object, e As EventArgs) Handles cmdEnergietraegerDetail.Click
        Try
            ' Logged before any work, so the attempt is recorded even if the report fails.
            TORTERIO.BLL.Trace.WriteLog(m_datasource, TORTERIO.SessionService.Get("UID", 0), "RKV-View", "Energiemanagement", "Report Show", "Energieträger Gebäudepool", String.Empty, True)

            ' IDs are collected with trailing commas and trimmed once at the end.
            m_EbbID = ""
            Dim add As String = ""
            If m_ebbIDs.Count > 0 Then

                For Each zeile As String In m_ebbIDs.Keys
                    m_EbbID = m_EbbID & zeile & ","
                Next
            End If
            For Each zeile As String In m_ebbTypIDs.Keys
                add = add & zeile & ","
            Next
            If add <> String.Empty Then
                add = add.TrimEnd(",")
            End If
            If add <> String.Empty Then
                ' SetEbbID receives all selected type IDs as one comma-separated string, while
                ' m_EbbID still holds the explicit IDs built above.
                SetEbbID(add)
            End If
            ' The fallback to all EBBs applies only when neither explicit IDs nor type IDs
            ' produced anything.
            If m_EbbID = String.Empty Then
                Dim dst As DataTable = m_datasource.RunQuery("select ebb_id from t_em_ebb")
                For Each drow As DataRow In dst.Rows
                    m_EbbID = m_EbbID & drow("ebb_id") & ","
                Next
            End If
            If m_EbbID Is Nothing = False Then m_EbbID = m_EbbID.TrimEnd(",")

            Dim I As New Energietraeger
            If I.cmdReportEnergietraegerDetail(m_datasource,
                                               tbStartjahr.Value.ToString(),
                                               tbendjahr.Value.ToString,
                                               cbgruppe.SelectedValue,
                                               cbEinheit.SelectedValue,
                                               tbhgtbasis.Value.ToString(),
                                               m_EbbID,
                                               cbEmission.SelectedValue) Then
                ' TopMost keeps the form in front while the message box is open and is cleared
                ' after it. If the report call throws, TopMost is left unchanged.
                Me.TopMost = True
                MsgBox("Report erfolgreich.")
            Else
                Me.TopMost = True
                MsgBox("Report Nicht erfolgreich.")
            End If

            Me.TopMost = False
        Catch ex As Exception
            MsgBox("Fehler beim Report " & ex.Message)
        End Try
    End Sub

End Class
