' Reads monthly and yearly degree-day values (the comments' Grad-Tage) from table t_em_hgt, keyed
' by location column adrhg and year, and adds them up over date ranges.
' BerechnungHGTEBB_Monat_Reduziert sums whole months of the first and last year column by column,
' and hands each full year in between to AbfrageHGTEBB_Jahreswert. When a location has no values,
' the lookups fall back to the location in the same bezirk of t_em_hgt_orte flagged
' monatswerte='JA', and then to a fixed Linz location or a default. Every query is built by string
' concatenation, with text values passed through SqlText. The shared functions take the data
' source as a parameter, while the instance members use the form's m_datasource and tbhgtbasis.
Imports System.Data.Odbc
Imports System.Resources
Imports CommonUIControls.PDFExpert
Imports TORTERIO.XMLStructure

Partial Public Class FReport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Doubles each single quote so a value can sit inside a '...' SQL literal, e.g. a'b becomes
    ''' a''b. Only string values go through it; the years are appended as numbers.
    ''' </summary>
    Private Shared Function SqlText(value As String) As String
        Return Replace(value, "'", "''")
    End Function

    ''' <summary>
    ''' Returns the sum of month values for tOrt over the whole calendar months between tAnfangswert
    ''' and tEndwert. A start not on the 1st skips its month, and an end not on the last day of its
    ''' month drops that month. Same-year ranges read one column per month. Ranges across years
    ''' combine month sums from the first and last year with one yearly value per year in between.
    ''' Any exception is caught without a message, and the function then returns the default 0.
    ''' </summary>
    Public Shared Function BerechnungHGTEBB_Monat_Reduziert(tAnfangswert As Date, tEndwert As Date, tOrt As String, ds As TORTERIODataSource) As Double

        Try
            Dim tsql As String = ""

            Dim t1Date As Date
            Dim t2Date As Date
            Dim bEndwertAbgekappt As Boolean = False
            Dim tEbb2 As Double = 0
            Dim tmonthEnd, tmonthStart As Integer

            tmonthStart = tAnfangswert.Month
            tmonthEnd = tEndwert.Month
            t1Date = tAnfangswert
            t2Date = tEndwert

            ' Day 1 keeps the start month. Any other day moves t1Date into the next month so the
            ' partial month is not counted, e.g. 15.3.2020 becomes 15.4.2020 and summing begins
            ' with April. Only Month and Year of t1Date are read afterwards.
            If tAnfangswert.Day <> 1 Then
                t1Date = tAnfangswert.AddMonths(1)
            End If

            ' A December start after the 1st shifts t1Date into the next year. If that year, or
            ' the start year itself, is past the end year, there is no whole month and 0 is
            ' returned.
            If t1Date.Year > tEndwert.Year Then
                Return tEbb2
            End If

            ' auf den Vormonat kappen. Sonst wuerden wir fuer den letzten Monat viel zu viel Grad-Tage
            ' rechnen 
            If Not IstLetzterTagImMonat(tEndwert) Then

                ' January is not moved back, since AddMonths(-1) would change the year; its
                ' partial month is left out by the month bounds below instead. For every other
                ' month, t2Date.Year stays equal to tEndwert.Year.
                If tEndwert.Month = 1 Then
                    t2Date = tEndwert
                Else
                    t2Date = tEndwert.AddMonths(-1)
                    bEndwertAbgekappt = True
                End If

            End If

            ' In this branch t2Date only serves the year test and the December check. The
            ' exclusive upper month bound comes from tEndwert.Month through tmonthEnd.
            If (t1Date.Year = t2Date.Year) Then

                ' im gleichen jahr:
                ' die werte von t1 bis t2 exklusive t2 zusammmählen, 

                If (t2Date.Month = 12) Then
                    ' t2Date can be December only when tEndwert is the last day of December, since
                    ' any other December end was moved to November. Bound 13 lets the loop include
                    ' December.
                    tmonthEnd = 13
                End If

                ' A full last month moves the exclusive bound one past it. For example, 1.3.2020
                ' to 31.5.2020 gives bound 6 and sums Mar, Apr and May, while 1.3.2020 to
                ' 15.5.2020 keeps bound 5 and sums Mar and Apr. An end of 15.1.2020 keeps bound 1,
                ' so nothing is summed.
                If (IstLetzterTagImMonat(tEndwert) AndAlso tmonthEnd <> 13) Then
                    tmonthEnd += 1
                End If

                ' Each pass selects the column of month colCounter (1 = jan up to 12 = dez) as
                ' wert for year t1Date.Year. The later loops use the same mapping.
                For colCounter As Integer = t1Date.Month To tmonthEnd - 1

                    If (colCounter = 1) Then
                        tsql = "select jan as wert from t_em_hgt where adrhg='" + SqlText(tOrt) + "' and jahr='" & t1Date.Year & "'"
                    ElseIf colCounter = 2 Then
                        tsql = "select feb as wert from t_em_hgt where adrhg='" + SqlText(tOrt) + "' and jahr='" & t1Date.Year & "'"
                    ElseIf colCounter = 3 Then
                        tsql = "select mar as wert from t_em_hgt where adrhg='" + SqlText(tOrt) + "' and jahr='" & t1Date.Year & "'"
                    ElseIf colCounter = 4 Then
                        tsql = "select apr as wert from t_em_hgt where adrhg='" + SqlText(tOrt) + "' and jahr='" & t1Date.Year & "'"
                    ElseIf colCounter = 5 Then
                        tsql = "select mai as wert from t_em_hgt where adrhg='" + SqlText(tOrt) + "' and jahr='" & t1Date.Year & "'"
                    ElseIf colCounter = 6 Then
                        tsql = "select jun as wert from t_em_hgt where adrhg='" + SqlText(tOrt) + "' and jahr='" & t1Date.Year & "'"
                    ElseIf colCounter = 7 Then
                        tsql = "select jul as wert from t_em_hgt where adrhg='" + SqlText(tOrt) + "' and jahr='" & t1Date.Year & "'"
                    ElseIf colCounter = 8 Then
                        tsql = "select aug as wert from t_em_hgt where adrhg='" + SqlText(tOrt) + "' and jahr='" & t1Date.Year & "'"
                    ElseIf colCounter = 9 Then
                        tsql = "select sep as wert from t_em_hgt where adrhg='" + SqlText(tOrt) + "' and jahr='" & t1Date.Year & "'"
                    ElseIf colCounter = 10 Then
                        tsql = "select okt as wert from t_em_hgt where adrhg='" + SqlText(tOrt) + "' and jahr='" & t1Date.Year & "'"
                    ElseIf colCounter = 11 Then
                        tsql = "select nov as wert from t_em_hgt where adrhg='" + SqlText(tOrt) + "' and jahr='" & t1Date.Year & "'"
                    ElseIf colCounter = 12 Then
                        tsql = "select dez as wert from t_em_hgt where adrhg='" + SqlText(tOrt) + "' and jahr='" & t1Date.Year & "'"
                    End If

                    Dim row As DataRow = ds.GetFirstRow(tsql)
                    ' A null month value adds nothing, so a missing month counts as 0 in the
                    ' total.
                    If Not IsDBNull(row("wert")) Then
                        tEbb2 += row("wert")
                    End If

                Next

            Else

                ' in verschiedenen jahren:
                ' die werte von t1 bis endejahr------12 exklusive t2 zusammmählen, 

                ' im ersten jahr bis zum 12-ten Monat die Einzelwerte zusammenrechnen
                tsql = "select jan as wert from t_em_hgt where adrhg='" + SqlText(tOrt) + "' and jahr='" & t1Date.Year & "'"
                ' Only the January value of the first year is inspected. If a returned row has a
                ' null jan, tOrt2 switches to the fixed Linz location for the first-year sums; no
                ' row at all keeps tOrt. The last-year months and the years in between still use
                ' tOrt.
                Dim dt As DataTable = ds.RunQuery(tsql)
                Dim tOrt2 As String = tOrt
                ' Pruefen ob ueberhaupt Werte vorliegen 
                ' wenn zB 2016 und Maria saal wird Linz angenommen
                For Each dr As DataRow In dt.Rows
                    If (IsDBNull(dr("wert"))) Then
                        tOrt2 = "Linz-Stadt-60 (bis 2017 Linz)"
                    End If
                Next

                ' Runs when the end month lies before the start month, e.g. 1.10.2020 to 31.3.2021
                ' sums Oct to Dec 2020 here. Otherwise the first year is summed in the block
                ' below.
                If t2Date.Month < t1Date.Month Then

                    For colCounter As Integer = t1Date.Month To 12

                        If (colCounter = 1) Then
                            tsql = "select jan as wert from t_em_hgt where adrhg='" + SqlText(tOrt2) + "' and jahr='" & t1Date.Year & "'"
                        ElseIf colCounter = 2 Then
                            tsql = "select feb as wert from t_em_hgt where adrhg='" + SqlText(tOrt2) + "' and jahr='" & t1Date.Year & "'"
                        ElseIf colCounter = 3 Then
                            tsql = "select mar as wert from t_em_hgt where adrhg='" + SqlText(tOrt2) + "' and jahr='" & t1Date.Year & "'"
                        ElseIf colCounter = 4 Then
                            tsql = "select apr as wert from t_em_hgt where adrhg='" + SqlText(tOrt2) + "' and jahr='" & t1Date.Year & "'"
                        ElseIf colCounter = 5 Then
                            tsql = "select mai as wert from t_em_hgt where adrhg='" + SqlText(tOrt2) + "' and jahr='" & t1Date.Year & "'"
                        ElseIf colCounter = 6 Then
                            tsql = "select jun as wert from t_em_hgt where adrhg='" + SqlText(tOrt2) + "' and jahr='" & t1Date.Year & "'"
                        ElseIf colCounter = 7 Then
                            tsql = "select jul as wert from t_em_hgt where adrhg='" + SqlText(tOrt2) + "' and jahr='" & t1Date.Year & "'"
                        ElseIf colCounter = 8 Then
                            tsql = "select aug as wert from t_em_hgt where adrhg='" + SqlText(tOrt2) + "' and jahr='" & t1Date.Year & "'"
                        ElseIf colCounter = 9 Then
                            tsql = "select sep as wert from t_em_hgt where adrhg='" + SqlText(tOrt2) + "' and jahr='" & t1Date.Year & "'"
                        ElseIf colCounter = 10 Then
                            tsql = "select okt as wert from t_em_hgt where adrhg='" + SqlText(tOrt2) + "' and jahr='" & t1Date.Year & "'"
                        ElseIf colCounter = 11 Then
                            tsql = "select nov as wert from t_em_hgt where adrhg='" + SqlText(tOrt2) + "' and jahr='" & t1Date.Year & "'"
                        ElseIf colCounter = 12 Then
                            tsql = "select dez as wert from t_em_hgt where adrhg='" + SqlText(tOrt2) + "' and jahr='" & t1Date.Year & "'"
                        End If

                        Dim row As DataRow = ds.GetFirstRow(tsql)
                        If row IsNot Nothing AndAlso Not IsDBNull(row("wert")) Then
                            tEbb2 += row("wert")
                        End If

                    Next

                End If

                ' False only when t2Date is a January that was not moved back and is not the 31st,
                ' such as an end of 15.1.2021. An end in February that was moved back to January
                ' still enters.
                If t2Date.Month <> 1 OrElse bEndwertAbgekappt OrElse (t2Date.Month = 1 AndAlso t2Date.Day = 31) Then

                    ' Resets the total and sums the first year from t1Date.Month to December, so
                    ' months added by the loop above are not counted twice. A December start skips
                    ' this. Example: for 1.3.2020 to 15.5.2021, t2Date is 15.4.2021 and the loop
                    ' above was skipped (4 is not less than 3), so Mar to Dec 2020 are summed
                    ' here.
                    If tAnfangswert.Year <> t2Date.Year AndAlso tAnfangswert.Month < 12 Then

                        tEbb2 = 0

                        For colCounter As Integer = t1Date.Month To 12

                            If (colCounter = 1) Then
                                tsql = "select jan as wert from t_em_hgt where adrhg='" + SqlText(tOrt2) + "' and jahr='" & t1Date.Year & "'"
                            ElseIf colCounter = 2 Then
                                tsql = "select feb as wert from t_em_hgt where adrhg='" + SqlText(tOrt2) + "' and jahr='" & t1Date.Year & "'"
                            ElseIf colCounter = 3 Then
                                tsql = "select mar as wert from t_em_hgt where adrhg='" + SqlText(tOrt2) + "' and jahr='" & t1Date.Year & "'"
                            ElseIf colCounter = 4 Then
                                tsql = "select apr as wert from t_em_hgt where adrhg='" + SqlText(tOrt2) + "' and jahr='" & t1Date.Year & "'"
                            ElseIf colCounter = 5 Then
                                tsql = "select mai as wert from t_em_hgt where adrhg='" + SqlText(tOrt2) + "' and jahr='" & t1Date.Year & "'"
                            ElseIf colCounter = 6 Then
                                tsql = "select jun as wert from t_em_hgt where adrhg='" + SqlText(tOrt2) + "' and jahr='" & t1Date.Year & "'"
                            ElseIf colCounter = 7 Then
                                tsql = "select jul as wert from t_em_hgt where adrhg='" + SqlText(tOrt2) + "' and jahr='" & t1Date.Year & "'"
                            ElseIf colCounter = 8 Then
                                tsql = "select aug as wert from t_em_hgt where adrhg='" + SqlText(tOrt2) + "' and jahr='" & t1Date.Year & "'"
                            ElseIf colCounter = 9 Then
                                tsql = "select sep as wert from t_em_hgt where adrhg='" + SqlText(tOrt2) + "' and jahr='" & t1Date.Year & "'"
                            ElseIf colCounter = 10 Then
                                tsql = "select okt as wert from t_em_hgt where adrhg='" + SqlText(tOrt2) + "' and jahr='" & t1Date.Year & "'"
                            ElseIf colCounter = 11 Then
                                tsql = "select nov as wert from t_em_hgt where adrhg='" + SqlText(tOrt2) + "' and jahr='" & t1Date.Year & "'"
                            ElseIf colCounter = 12 Then
                                tsql = "select dez as wert from t_em_hgt where adrhg='" + SqlText(tOrt2) + "' and jahr='" & t1Date.Year & "'"
                            End If

                            Dim row As DataRow = ds.GetFirstRow(tsql)
                            If row IsNot Nothing AndAlso Not IsDBNull(row("wert")) Then
                                tEbb2 += row("wert")
                            End If

                        Next

                    End If
                    ' bis zu dem monat des Endwertes die Werte zusammenzaehlen
                    For colCounter As Integer = 1 To t2Date.Month

                        ' The last year's months read tOrt, not tOrt2, from January through
                        ' t2Date.Month inclusive. In the example above this adds Jan to Apr 2021,
                        ' giving Mar 2020 to Apr 2021 in total.
                        If (colCounter = 1) Then
                            tsql = "select jan as wert from t_em_hgt where adrhg='" + SqlText(tOrt) + "' and jahr='" & t2Date.Year & "'"
                        ElseIf colCounter = 2 Then
                            tsql = "select feb as wert from t_em_hgt where adrhg='" + SqlText(tOrt) + "' and jahr='" & t2Date.Year & "'"
                        ElseIf colCounter = 3 Then
                            tsql = "select mar as wert from t_em_hgt where adrhg='" + SqlText(tOrt) + "' and jahr='" & t2Date.Year & "'"
                        ElseIf colCounter = 4 Then
                            tsql = "select apr as wert from t_em_hgt where adrhg='" + SqlText(tOrt) + "' and jahr='" & t2Date.Year & "'"
                        ElseIf colCounter = 5 Then
                            tsql = "select mai as wert from t_em_hgt where adrhg='" + SqlText(tOrt) + "' and jahr='" & t2Date.Year & "'"
                        ElseIf colCounter = 6 Then
                            tsql = "select jun as wert from t_em_hgt where adrhg='" + SqlText(tOrt) + "' and jahr='" & t2Date.Year & "'"
                        ElseIf colCounter = 7 Then
                            tsql = "select jul as wert from t_em_hgt where adrhg='" + SqlText(tOrt) + "' and jahr='" & t2Date.Year & "'"
                        ElseIf colCounter = 8 Then
                            tsql = "select aug as wert from t_em_hgt where adrhg='" + SqlText(tOrt) + "' and jahr='" & t2Date.Year & "'"
                        ElseIf colCounter = 9 Then
                            tsql = "select sep as wert from t_em_hgt where adrhg='" + SqlText(tOrt) + "' and jahr='" & t2Date.Year & "'"
                        ElseIf colCounter = 10 Then
                            tsql = "select okt as wert from t_em_hgt where adrhg='" + SqlText(tOrt) + "' and jahr='" & t2Date.Year & "'"
                        ElseIf colCounter = 11 Then
                            tsql = "select nov as wert from t_em_hgt where adrhg='" + SqlText(tOrt) + "' and jahr='" & t2Date.Year & "'"
                        ElseIf colCounter = 12 Then
                            tsql = "select dez as wert from t_em_hgt where adrhg='" + SqlText(tOrt) + "' and jahr='" & t2Date.Year & "'"
                        End If

                        Dim row As DataRow = ds.GetFirstRow(tsql)
                        If row IsNot Nothing AndAlso Not IsDBNull(row("wert")) Then
                            tEbb2 += row("wert")
                        End If

                    Next

                End If


                ' spezialfall wenn 1.1.2010 - 15.1.2011 (Startjahr oben noch nicht gezaehlt)

                If t2Date.Month = 1 AndAlso t1Date.Month = 1 AndAlso t1Date.Year <> t2Date.Year AndAlso (tAnfangswert.Month = 12 OrElse Not (bEndwertAbgekappt OrElse t2Date.Day = 31)) Then

                    ' For 1.1.2010 to 15.1.2011, both earlier first-year blocks are skipped: 1 is
                    ' not less than 1, and an unmoved 15 January fails the test above. So all
                    ' twelve months of 2010 are summed here and January 2011 stays out. A December
                    ' start after the 1st also reaches this block, with t1Date in January of the
                    ' next year.
                    For colCounter As Integer = 1 To 12


                        If (colCounter = 1) Then
                            tsql = "select jan as wert from t_em_hgt where adrhg='" + SqlText(tOrt2) + "' and jahr='" & t1Date.Year & "'"
                        ElseIf colCounter = 2 Then
                            tsql = "select feb as wert from t_em_hgt where adrhg='" + SqlText(tOrt2) + "' and jahr='" & t1Date.Year & "'"
                        ElseIf colCounter = 3 Then
                            tsql = "select mar as wert from t_em_hgt where adrhg='" + SqlText(tOrt2) + "' and jahr='" & t1Date.Year & "'"
                        ElseIf colCounter = 4 Then
                            tsql = "select apr as wert from t_em_hgt where adrhg='" + SqlText(tOrt2) + "' and jahr='" & t1Date.Year & "'"
                        ElseIf colCounter = 5 Then
                            tsql = "select mai as wert from t_em_hgt where adrhg='" + SqlText(tOrt2) + "' and jahr='" & t1Date.Year & "'"
                        ElseIf colCounter = 6 Then
                            tsql = "select jun as wert from t_em_hgt where adrhg='" + SqlText(tOrt2) + "' and jahr='" & t1Date.Year & "'"
                        ElseIf colCounter = 7 Then
                            tsql = "select jul as wert from t_em_hgt where adrhg='" + SqlText(tOrt2) + "' and jahr='" & t1Date.Year & "'"
                        ElseIf colCounter = 8 Then
                            tsql = "select aug as wert from t_em_hgt where adrhg='" + SqlText(tOrt2) + "' and jahr='" & t1Date.Year & "'"
                        ElseIf colCounter = 9 Then
                            tsql = "select sep as wert from t_em_hgt where adrhg='" + SqlText(tOrt2) + "' and jahr='" & t1Date.Year & "'"
                        ElseIf colCounter = 10 Then
                            tsql = "select okt as wert from t_em_hgt where adrhg='" + SqlText(tOrt2) + "' and jahr='" & t1Date.Year & "'"
                        ElseIf colCounter = 11 Then
                            tsql = "select nov as wert from t_em_hgt where adrhg='" + SqlText(tOrt2) + "' and jahr='" & t1Date.Year & "'"
                        ElseIf colCounter = 12 Then
                            tsql = "select dez as wert from t_em_hgt where adrhg='" + SqlText(tOrt2) + "' and jahr='" & t1Date.Year & "'"
                        End If

                        Dim row As DataRow = ds.GetFirstRow(tsql)
                        If row IsNot Nothing AndAlso Not IsDBNull(row("wert")) Then
                            tEbb2 += row("wert")
                        End If

                    Next

                End If

                ' A range over two adjacent years adds nothing here. For example, 2019 to 2022
                ' adds the yearly values of 2020 and 2021.
                If t2Date.Year - t1Date.Year > 1 Then

                    ' Each year between the first and the last year is added as one yearly value from
                    ' AbfrageHGTEBB_Jahreswert, which has its own location fallback. The months of
                    ' the first and last year are summed above.
                    For tJahr As Integer = t1Date.Year + 1 To t2Date.Year - 1
                        tEbb2 += AbfrageHGTEBB_Jahreswert(tOrt, tJahr, ds)
                    Next

                End If

            End If

            Return tEbb2
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Returns the yearly hgt value for ort and jahr. It tries the location itself, then the
    ''' monatswerte='JA' location of its bezirk, and otherwise a default. The default starts at 3000
    ''' and is replaced by the hgt of the row with ort='Linz' for that year when one exists. On an
    ''' exception it shows a message box, and the function returns 0.
    ''' </summary>
    Public Shared Function AbfrageHGTEBB_Jahreswert(ort As String, jahr As Integer, ds As TORTERIODataSource) As Double
        Try

            ' This query matches column ort, while the later queries match adrhg.
            Dim tsql = "select hgt from t_em_hgt where ort='Linz' and jahr=" & jahr
            Dim row As DataRow = ds.GetFirstRow(tsql)
            Dim vorgabe_ebb As Integer = 3000

            If row IsNot Nothing AndAlso Not IsDBNull(row("hgt")) Then
                ' vorgabe_ebb is an Integer, so the value read here is converted to a whole number
                ' on assignment.
                vorgabe_ebb = row("hgt")
            End If

            ' erst mal ort direkt fragen:
            tsql = "select hgt from t_em_hgt where adrhg='" & SqlText(ort) & "' and jahr=" & jahr
            Dim dt As DataTable = ds.RunQuery(tsql)

            ' Only the first row counts. A row with a null hgt falls through to the bezirk lookup
            ' rather than returning the default.
            If dt.Rows.Count > 0 Then

                Dim dr As DataRow = dt.Rows(0)

                ' Wenn hgt vorhanden
                If Not IsDBNull(dr("hgt")) Then

                    Return dr("hgt")

                End If
                '  sonst gleich in Ort des Bezirks zum abfragen:

            End If

            ' Ort des Bezirks hier

            tsql = "select adrhg from t_em_hgt_orte where monatswerte='JA' and bezirk in (select bezirk from t_em_hgt_orte where adrhg='" & SqlText(ort) & "')"
            ' The subquery finds the bezirk of ort in t_em_hgt_orte, and the first location of
            ' that bezirk with monatswerte='JA' is used. If ort is not listed there, no row comes
            ' back and the default is returned.
            dt = ds.RunQuery(tsql)

            If dt.Rows.Count > 0 Then

                Dim dr As DataRow = dt.Rows(0)

                tsql = "select hgt from t_em_hgt where adrhg='" & SqlText(dr("adrhg").ToString) & "' and jahr=" & jahr
                dt = ds.RunQuery(tsql)

                If dt.Rows.Count > 0 Then

                    Dim dr2 As DataRow = dt.Rows(0)

                    ' Wenn hgt vorhanden
                    If IsDBNull(dr2("hgt")) Then
                        Return vorgabe_ebb
                    Else
                        Return dr2("hgt").ToString
                    End If

                Else

                    Return vorgabe_ebb

                End If

            Else

                ' Wenn kein Bezirk dabei, auf den Vorgabewert zurueckfallen
                Return vorgabe_ebb

            End If

        Catch ex As Exception
            MsgBox("Fehler bei Abfrage. " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Function

    ''' <summary>
    ''' Fills LiegID, objID and the address outputs from the first row linked to tEbbID through
    ''' t_em_ebb_rkv. Returns True whenever no exception occurs, including when no row matches; in
    ''' that case the outputs keep the caller's values. Returns False after showing an error box.
    ''' </summary>
    Private Function GetLiegIDObjIDByEbbID(tEbbID As Integer, ByRef LiegID As String, ByRef objID As String, ByRef LiegWirtschaftskoerper As String, ByRef LiegStrasse As String, ByRef LiegPLZ As String, ByRef LiegHausnr As String, ByRef LiegOrt As String) As Boolean
        Try
            ' The left join keeps the t_em_ebb_rkv row when no t_liegenschaft row matches, leaving
            ' the address columns null.
            Dim tsql As String = "select lieg_id, obj_id,wirtschaftskoerper, strasse , plz  , hausnr  , ort   from t_em_ebb_rkv left join t_liegenschaft on t_em_ebb_rkv.lieg_id = t_liegenschaft.liegid " _
                                    & " where ebb_id =" & tEbbID

            Dim dt As DataTable = m_datasource.RunQuery(tsql)
            If dt.Rows.Count > 0 Then
                Dim dr As DataRow = dt.Rows(0)
                ' lieg_id and obj_id are assigned directly, so a null in either raises an
                ' exception and the function returns False. The address fields go through
                ' ToString, which turns a null into an empty string.
                LiegID = dr("lieg_id")
                objID = dr("obj_id")

                LiegWirtschaftskoerper = dr("wirtschaftskoerper").ToString
                LiegStrasse = dr("strasse").ToString
                LiegPLZ = dr("PLZ").ToString
                LiegHausnr = dr("hausnr").ToString
                LiegOrt = dr("ort").ToString
            End If
            Return True
        Catch ex As Exception
            MsgBox("Fehler beim abfragen der LiegID." & ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Picks which location's rows to read for tjahr. It uses tort if its jan value for that year
    ''' is present and non-zero. Otherwise it uses the monatswerte='JA' location of its bezirk,
    ''' under the same test. Failing both, it uses the fixed Linz location. A year with no row for
    ''' tort goes straight to the Linz location without the bezirk step. Errors show the message and
    ''' return an empty string.
    ''' </summary>
    Public Shared Function GetOrt4HGT(tort As String, tjahr As Integer, ds As TORTERIODataSource) As String
        Try
            ' Falls mehr als ein Datensatz pro jahr, ort dann kann nur der letzte genommen werden. max 1 datensatz jahr pro ort
            Dim tsql = "select jan from t_em_hgt where adrhg ='" & SqlText(tort) & "' and jahr='" & tjahr & "'"
            Dim row As DataRow = ds.GetFirstRow(tsql)
            If row IsNot Nothing Then
                ' OrElse keeps the zero comparison from running on a DBNull value.
                If IsDBNull(row("jan")) OrElse row("jan") = 0 Then
                    '  möglicher bezirkswert abfragen:
                    Dim dr As DataRow = ds.GetFirstRow("select adrhg from t_em_hgt_orte where monatswerte='JA' and bezirk in (select bezirk from t_em_hgt_orte where adrhg='" & SqlText(tort) & "')")
                    If dr IsNot Nothing Then
                        tort = dr("adrhg")
                        '!! Ort auch einzeln bezgl.jahr pruefen !!
                        ' pruefen ob ueberhaupt hgt werte (ebb) fuer das jahr
                        ' wenn 2016 der momentane ort Mariasaal ist, so wird linz fuer 2016 w-werte geben
                        ' wenn Mariasaal mit 2015 keine hgt werte davor, wird linz-hgt-werte fuer 2015 verwendet 
                        tsql = "select jan from t_em_hgt where adrhg ='" & SqlText(tort) & "' and jahr='" & tjahr & "'"
                        dr = ds.GetFirstRow(tsql)
                        ' dr is reused for the second lookup. A missing row for the bezirk
                        ' location also selects the Linz location.
                        If dr Is Nothing OrElse IsDBNull(dr("jan")) OrElse dr("jan") = 0 Then
                            tort = "Linz-Stadt-60 (bis 2017 Linz)"
                        End If
                    Else
                        tort = "Linz-Stadt-60 (bis 2017 Linz)"
                    End If
                End If
            Else
                tort = "Linz-Stadt-60 (bis 2017 Linz)"
            End If
            Return tort
        Catch ex As Exception
            MsgBox(ex.Message)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Returns the hgt for tort in the year entered in tbhgtbasis. It falls back to the bezirk's
    ''' monatswerte='JA' location, then to adrhg 'LINZ'. Only a missing row, not a null hgt,
    ''' triggers the fallback. When the fallback also finds no row, a warning is shown and the
    ''' function returns 0, as it also does after the error box in the Catch.
    ''' </summary>
    Private Function GetBasisHGT(tort As String) As Integer
        Try

            'hier werden die Grundvorgabe-Werte abgefragt
            ' hier darf es keine Vorgabe mehr geben, sonst wird die Vorgabe immer genommen 30.7.2020
            Dim tort1 As String = ""
            ' The year is taken from the text box as typed and compared as quoted text.
            Dim tsql As String = "select hgt from t_em_hgt where jahr='" & SqlText(tbhgtbasis.Text) & "' and adrhg='" & SqlText(tort) & "'"

            Dim row As DataRow = m_datasource.GetFirstRow(tsql)
            If row Is Nothing Then

                row = m_datasource.GetFirstRow("select adrhg from t_em_hgt_orte where monatswerte='JA' and bezirk in (select bezirk from t_em_hgt_orte where adrhg='" & SqlText(tort) & "')")
                If row IsNot Nothing Then
                    tort1 = row("adrhg")
                Else
                    tort1 = "LINZ"
                End If

                tsql = "select hgt from t_em_hgt where jahr ='" & SqlText(tbhgtbasis.Text) & "' and adrhg='" & SqlText(tort1) & "'"

                row = m_datasource.GetFirstRow(tsql)
                If row Is Nothing Then
                    MsgBox("Für den Ort " & tort & " gibt es keine hgt-Werte (auch keine bezirkswerte)", MsgBoxStyle.Exclamation)
                Else
                    Return row("hgt")
                End If

            Else
                Return row("hgt")
            End If

        Catch ex As Exception
            MsgBox("Fehler: " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Function

End Class
