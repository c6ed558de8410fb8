' Builds an Excel sheet that compares monthly consumption (kWh) and net costs (Euro) for a single
' EBB id across a range of years, driving Excel through late binding.
' ReportKostenVerbrauchVergleich reads two grouped result sets: one for meters with a 30-day
' period and one for all other periods. It spreads the longer periods evenly over their calendar
' months, adds the 30-day figures onto those monthly rows, and fills one kWh block and one Euro
' block in a single array. That array is then written to the sheet in one assignment. SqlWertListe
' turns the comma-separated meter list into a quoted SQL IN list for both queries.
Imports TORTERIO.XMLStructure

Partial Public Class Standardreports

    ''' <summary>
    ''' Vonjahr and ToJahr bound both the SQL year filter and the sheet's year columns. ENArt is
    ''' looked up from the meter in ZaehlerID when it is empty. Any failure in the body ends in the
    ''' Catch, which reports it instead of rethrowing.
    ''' </summary>
    Public Shared Sub ReportKostenVerbrauchVergleich(ByVal m_ds As TORTERIODataSource, ByVal t_ebbids As Generic.Dictionary(Of Integer, String), ByVal Vonjahr As Integer, ByVal ToJahr As Integer, ZaehlerID As String, ENArt As String)
        Try
            ' Exactly one id is required; zero or several fall through to the informational
            ' message at the end.
            If t_ebbids.Count = 1 Then
                '
                ' get first item from dictionary
                '
                For Each key As Integer In t_ebbids.Keys
                    ' The dictionary has one entry here, so the loop only copies that single key
                    ' into m_ebbID, which both queries then use.
                    m_ebbID = key
                Next
                Dim EN_ART = ENArt
                If m_ebbID <> String.Empty Then

                    Dim X As Object
                    ' Excel is started late-bound and made visible at once, so the user sees the
                    ' sheet while it is filled; members of X, wks and the ranges are resolved at
                    ' run time.
                    X = CreateObject("Excel.Application")
                    X.Visible = True
                    X.Workbooks.Add()      'add workbook
                    Dim wks = X.Worksheets(1)
                    wks.Select()     'select it
                    Dim rng = wks.Range("A1")
                    Dim res As String = ""
                    If ZaehlerID <> String.Empty Then
                        ' res is handed to GetNachfolgezaehler together with the meter id. Its
                        ' trailing comma is trimmed so that SqlWertListe does not produce an empty
                        ' last entry.
                        Call Dblayer.GetNachfolgezaehler(m_ds, res, ZaehlerID)
                        res = res.TrimEnd(",")
                    End If

                    Dim qry As String
                    Dim dtJahre As DataTable
                    Dim dt As DataTable

                    Dim dt30 As DataTable
                    Dim arr1 As Array
                    Dim rowidx, startMonth, MonthRow, startYear, YearCol, dimEndMonth, iJahr, iMonat As Integer
                    Dim Month As Dictionary(Of Integer, Integer)
                    Dim icnt As Integer
                    Dim iYear As Dictionary(Of Integer, Integer)
                    Dim startRow, startCol, EndRow As Integer
                    Dim qryBetrieb, qryBetrieb90 As String
                    ' When no energy type was passed in, it is taken from the first T_EM_ENERGIE
                    ' row linked to the meter's energy carrier. If no row comes back, EN_ART stays
                    ' empty and is filtered as such.
                    If EN_ART = String.Empty Then
                        Dim vsql As String
                        vsql = ""
                        vsql = vsql & " select EN_ART from T_EM_ENERGIE " & vbNewLine
                        vsql = vsql & " where ENT_ID in (select energietraeger from T_EM_ZAEHLER where ZAEHLER_ID = '" & Replace(ZaehlerID, "'", "''") & "')" & vbNewLine
                        Dim dt1 As DataTable = m_ds.RunQuery(vsql)
                        If dt1.Rows.Count > 0 Then
                            EN_ART = dt1.Rows(0).Item("en_art")
                        End If
                    End If
                    ' First result set: only meters with a 30-day period, summed per year, EBB and
                    ' month, where the month is characters 5 to 6 of ZEIT_VON. These rows are
                    ' already monthly and are merged in after the other periods have been spread
                    ' out.
                    qry = ""
                    qry = qry & "select verb.EBB_ID, --,verb.ZEIT_VON,verb.ZEIT_BIS," & vbNewLine
                    qry = qry & "substring(verb.zeit_von,5,2) as MonatVon," & vbNewLine
                    qry = qry & "sum(verb.GMKO) as sumGMKO,sum(verb.GMKONETTO) as sumGMKONETTO,sum(verb.gmeh) as sumGMEH,verb.JAHR" & vbNewLine
                    qry = qry & ",zae.ZAEHLER_PERIODE" & vbNewLine
                    qry = qry & "from T_EM_VERBRAUCH verb" & vbNewLine
                    qry = qry & "left join T_EM_ZAEHLER zae on zae.ZAEHLER_ID  = verb.ZAEHLER_ID" & vbNewLine
                    qry = qry & "left join T_EM_ENERGIE ener on ener.ENT_ID = zae.ENERGIETRAEGER" & vbNewLine
                    qry = qry & "where verb.ebb_id = '" & m_ebbID.TrimEnd(",") & "' " & vbNewLine
                    qry = qry & "and zae.ZAEHLER_PERIODE=30  and EN_ART ='" & Replace(EN_ART, "'", "''") & "'" & vbNewLine
                    If ZaehlerID <> String.Empty Then qry = qry & " and zae.zaehler_id in (" & SqlWertListe(res) & ")" & vbNewLine

                    ' Years are compared as four-character strings, which for four-digit years
                    ' gives the same order as a numeric comparison; both bounds are inclusive.
                    qry = qry & " and (substring(jahr,1,4) >= '" & Vonjahr & "' and substring(jahr,1,4) <= '" & ToJahr & "')" & vbNewLine
                    qry = qry & "group by jahr,verb.ebb_id,substring(verb.zeit_von,5,2)   " & vbNewLine
                    qry = qry & ",zae.ZAEHLER_PERIODE" & vbNewLine
                    qry = qry & " order by jahr" & vbNewLine

                    dt30 = m_ds.RunQuery(qry)

                    '*********************************

                    qry = "select verb.EBB_ID, " & vbNewLine
                    ' Second result set: same grouping and filters, but for every period other
                    ' than 30 days. These rows cover several months each and are split up below.
                    qry = qry & "substring(verb.zeit_von,5,2) as MonatVon," & vbNewLine
                    qry = qry & "sum(verb.GMKO) as sumGMKO,sum(verb.GMKONETTO) as sumGMKONETTO,sum(verb.gmeh) as sumGMEH,verb.JAHR" & vbNewLine
                    qry = qry & ",zae.ZAEHLER_PERIODE" & vbNewLine
                    qry = qry & "from T_EM_VERBRAUCH verb" & vbNewLine
                    qry = qry & "left join T_EM_ZAEHLER zae on zae.ZAEHLER_ID  = verb.ZAEHLER_ID" & vbNewLine
                    qry = qry & "left join T_EM_ENERGIE ener on ener.ENT_ID = zae.ENERGIETRAEGER" & vbNewLine
                    qry = qry & "where verb.ebb_id  = '" & m_ebbID.TrimEnd(",") & "' " & vbNewLine
                    qry = qry & "and zae.ZAEHLER_PERIODE <> 30 and EN_ART ='" & Replace(EN_ART, "'", "''") & "'" & vbNewLine
                    If ZaehlerID <> String.Empty Then qry = qry & " and zae.zaehler_id in (" & SqlWertListe(res) & ")" & vbNewLine
                    qry = qry & " and (substring(jahr,1,4) >= '" & Vonjahr & "' and substring(jahr,1,4) <= '" & ToJahr & "')" & vbNewLine
                    qry = qry & "group by jahr,verb.ebb_id,substring(verb.zeit_von,5,2)   " & vbNewLine
                    qry = qry & ",zae.ZAEHLER_PERIODE" & vbNewLine
                    qry = qry & " order by jahr" & vbNewLine

                    dt = m_ds.RunQuery(qry)

                    ' Clone copies only the columns, so dtJahre starts empty and receives the
                    ' monthly rows derived from dt.
                    dtJahre = dt.Clone

                    For Each dr As DataRow In dt.Rows
                        ' A half-year row starting in January is divided into six equal monthly
                        ' rows rounded to two decimals. For example, sumGMEH 600 gives 100 for
                        ' each of months 01 to 06.
                        If dr.Item("zaehler_periode") = 180 And dr.Item("Monatvon") = "01" Then
                            For gerade = 1 To 6
                                Dim newrow As DataRow
                                newrow = dtJahre.NewRow
                                newrow.Item("ebb_id") = dr.Item("ebb_id")
                                newrow.Item("monatvon") = "0" & gerade
                                newrow.Item("sumGMKO") = Math.Round(dr.Item("sumgmko") / 6, 2)
                                newrow.Item("sumGMKONetto") = Math.Round(dr.Item("sumGMKONetto") / 6, 2)
                                newrow.Item("sumGmeh") = Math.Round(dr.Item("sumgmeh") / 6, 2)
                                newrow.Item("jahr") = dr.Item("jahr")
                                newrow.Item("zaehler_periode") = dr.Item("zaehler_periode")
                                dtJahre.Rows.Add(newrow)
                            Next

                        ElseIf dr.Item("zaehler_periode") = 180 And dr.Item("Monatvon") = "07" Then
                            ' The second half-year goes to months 07 to 12. Right keeps the month
                            ' two characters wide, so 10 stays 10 rather than becoming 010.
                            For gerade = 7 To 12
                                Dim newrow As DataRow
                                newrow = dtJahre.NewRow
                                newrow.Item("ebb_id") = dr.Item("ebb_id")
                                newrow.Item("monatvon") = Right("0" & gerade, 2)
                                newrow.Item("sumGMKO") = Math.Round(dr.Item("sumgmko") / 6, 2)
                                newrow.Item("sumGMKONetto") = Math.Round(dr.Item("sumGMKONetto") / 6, 2)
                                newrow.Item("sumGmeh") = Math.Round(dr.Item("sumgmeh") / 6, 2)
                                newrow.Item("jahr") = dr.Item("jahr")
                                newrow.Item("zaehler_periode") = dr.Item("zaehler_periode")
                                dtJahre.Rows.Add(newrow)
                            Next
                        ElseIf dr.Item("zaehler_periode") = 365 Then
                            ' A yearly row is split into twelfths. Unlike the other periods, it
                            ' first looks for an existing dtJahre row with the same year and month
                            ' and adds to it. For example, a yearly 1200 kWh adds 100 to a March
                            ' row already holding 50, giving 150.
                            For gerade = 1 To 12

                                Dim vw As DataView = dtJahre.DefaultView
                                vw.RowFilter = "Jahr='" & dr.Item("jahr") & "' and monatvon='" & Right("0" & gerade, 2) & "'"

                                Dim newrow As DataRow
                                If vw.Count > 0 Then
                                    newrow = vw(0).Row
                                Else
                                    newrow = dtJahre.NewRow
                                End If

                                newrow.Item("ebb_id") = dr.Item("ebb_id")
                                newrow.Item("monatvon") = Right("0" & gerade, 2)
                                ' A newly created row still has DBNull sums, which cannot be added
                                ' to, so it gets the twelfth assigned instead.
                                If Not IsDBNull(newrow.Item("sumGMKO")) Then
                                    newrow.Item("sumGMKO") += Math.Round(dr.Item("sumgmko") / 12, 2)
                                    newrow.Item("sumGMKONetto") += Math.Round(dr.Item("sumGMKONetto") / 12, 2)
                                    newrow.Item("sumGmeh") += Math.Round(dr.Item("sumgmeh") / 12, 2)
                                Else
                                    newrow.Item("sumGMKO") = Math.Round(dr.Item("sumgmko") / 12, 2)
                                    newrow.Item("sumGMKONetto") = Math.Round(dr.Item("sumGMKONetto") / 12, 2)
                                    newrow.Item("sumGmeh") = Math.Round(dr.Item("sumgmeh") / 12, 2)
                                End If

                                newrow.Item("jahr") = dr.Item("jahr")
                                newrow.Item("zaehler_periode") = dr.Item("zaehler_periode")

                                ' Only rows not found through the view are new and must be added;
                                ' found rows are already in the table and were changed in place.
                                If vw.Count = 0 Then
                                    dtJahre.Rows.Add(newrow)
                                End If
                            Next
                        ElseIf dr.Item("zaehler_periode") = 90 Then

                            ' A quarterly row is mapped to its starting month and then split into
                            ' three equal monthly rows. For example, MonatVon 04 with 300 gives
                            ' 100 each for months 04, 05 and 06.
                            Dim anfangsmonat As Integer = 0

                            If dr.Item("monatvon") = "01" Then
                                anfangsmonat = 1
                            ElseIf dr.Item("monatvon") = "04" Then
                                anfangsmonat = 4
                            ElseIf dr.Item("monatvon") = "07" Then
                                anfangsmonat = 7
                            ElseIf dr.Item("monatvon") = "10" Then
                                anfangsmonat = 10
                            End If

                            For i = anfangsmonat To anfangsmonat + 2
                                Dim newrow As DataRow
                                newrow = dtJahre.NewRow
                                newrow.Item("ebb_id") = dr.Item("ebb_id")
                                newrow.Item("monatvon") = Right("0" & i, 2)
                                newrow.Item("sumGMKO") = Math.Round(dr.Item("sumgmko") / 3, 2)
                                newrow.Item("sumGMKONetto") = Math.Round(dr.Item("sumGMKONetto") / 3, 2)
                                newrow.Item("sumGmeh") = Math.Round(dr.Item("sumgmeh") / 3, 2)

                                newrow.Item("jahr") = dr.Item("jahr")
                                newrow.Item("zaehler_periode") = dr.Item("zaehler_periode")
                                dtJahre.Rows.Add(newrow)
                            Next

                        End If


                    Next
                    '*********************************


                    If dtJahre.Rows.Count > 0 Then

                        ' Each derived monthly row receives the 30-day sums for the same year and
                        ' month. A month that has only 30-day data and no derived row does not
                        ' appear in dtJahre.
                        For Each dr1 As DataRow In dtJahre.Rows
                            Dim vw As DataView = dt30.DefaultView
                            vw.RowFilter = "Jahr='" & dr1.Item("jahr") & "' and monatvon='" & dr1.Item("monatVon") & "'"

                            For Each drv As DataRowView In vw
                                dr1.Item("sumgmko") += drv.Item("sumgmko")
                                dr1.Item("sumgmkonetto") += drv.Item("sumgmkonetto")
                                dr1.Item("sumgmeh") += drv.Item("sumgmeh")
                            Next

                        Next

                    Else
                        ' When there are no longer-period rows, the 30-day rows are used as they
                        ' are.
                        dtJahre = dt30 ' geg.Tage
                    End If
                    arr1 = wks.UsedRange.Value2
                    ' The sheet is filled through a 1-based object array covering columns A to Z,
                    ' with 100 spare rows beyond the row count. The fixed layout below reaches row
                    ' 34, so it always fits, while columns stop at 26.
                    arr1 = wks.Range("A1:Z" & dtJahre.Rows.Count + 100).Value2
                    ' kWh block layout: row 1 holds the energy type, row 3 the headers, rows 4 to
                    ' 15 the months, and row 16 (dimEndMonth) the totals.
                    startRow = 3
                    rowidx = 1
                    MonthRow = startRow
                    arr1(1, 1) = "EN ART"
                    arr1(1, 2) = EN_ART
                    arr1(startRow, 1) = "Monat"
                    arr1(startRow + 1, 1) = "Jänner"
                    arr1(startRow + 2, 1) = "Februar"
                    arr1(startRow + 3, 1) = "März"
                    arr1(startRow + 4, 1) = "April"
                    arr1(startRow + 5, 1) = "Mai"
                    arr1(startRow + 6, 1) = "Juni"
                    arr1(startRow + 7, 1) = "Juli"
                    arr1(startRow + 8, 1) = "August"
                    arr1(startRow + 9, 1) = "September"
                    arr1(startRow + 10, 1) = "Oktober"
                    arr1(startRow + 11, 1) = "November"
                    arr1(startRow + 12, 1) = "Dezember"
                    arr1(startRow + 13, 1) = "GESAMT"
                    startMonth = startRow + 1
                    dimEndMonth = 16

                    ' Month maps month number to sheet row, from 1 to row 4 up to 12 to row 15.
                    ' The two-digit string key is converted to Integer, and lookups with MonatVon
                    ' such as "03" convert the same way.
                    Month = New Dictionary(Of Integer, Integer)
                    icnt = 1
                    For i = startMonth To startMonth + 11
                        Month.Add(Right("0" & icnt, 2), i)
                        icnt += 1
                    Next
                    '
                    ' Monat
                    '
                    iYear = New Dictionary(Of Integer, Integer)

                    '
                    ' jahr
                    '
                    YearCol = 2
                    ' Each year takes two columns: its kWh value, then the percent change to the
                    ' next year. For 2020 to 2022, kWh lands in columns 2, 4 and 6 and % in 3, 5
                    ' and 7. With column Z as the limit, twelve years fit, the last % column being
                    ' 25.
                    For i = Vonjahr To ToJahr

                        arr1(startRow, YearCol) = "kWh " & i
                        arr1(startRow, YearCol + 1) = "% "
                        iYear.Add(i, YearCol)
                        YearCol += 2
                    Next
                    ' The last year has no following year to compare with, so its % header is
                    ' blanked.
                    arr1(startRow, YearCol - 1) = ""


                    For Each dr As DataRow In dtJahre.Rows
                        ' Each derived row writes its kWh sum into its month row and year column;
                        ' a later row for the same year and month overwrites an earlier one.
                        arr1(Month(dr.Item("monatvon")), iYear(dr.Item("jahr"))) = dr.Item("sumgmeh")
                        MonthRow += 1

                    Next

                    '
                    ' total
                    '
                    For Each YearCol In iYear.Values
                        ' Totals run over the twelve month rows only and go to row 16 of the same
                        ' year column.
                        Dim sumRow = 0.0
                        For MonthRow = startMonth To startMonth + 11
                            sumRow += arr1(MonthRow, YearCol)
                        Next
                        arr1(dimEndMonth, YearCol) = sumRow
                    Next

                    For Each YearCol In iYear.Values
                        For MonthRow = startRow + 1 To startRow + 12
                            ' The percentage compares the next year (two columns to the right)
                            ' with this one and is written between them. It is set only when both
                            ' values are present and positive; for example, 200 then 250 gives 25.
                            ' The total row is not included here.
                            If Not arr1(MonthRow, YearCol + 2) Is Nothing AndAlso Not arr1(MonthRow, YearCol) Is Nothing AndAlso arr1(MonthRow, YearCol + 2) > 0 AndAlso arr1(MonthRow, YearCol) > 0 Then
                                arr1(MonthRow, YearCol + 1) = Math.Round(((arr1(MonthRow, YearCol + 2) / arr1(MonthRow, YearCol)) * 100) - 100, 2)
                            End If
                        Next
                    Next



                    ' Euro block layout: row 21 holds the headers, rows 22 to 33 the months, and
                    ' row 34 (iMonat) the totals. It reuses the same year columns as the kWh block
                    ' through iYear.
                    arr1(21, 1) = "Monat"
                    arr1(22, 1) = "Jänner"
                    arr1(23, 1) = "Februar"
                    arr1(24, 1) = "März"
                    arr1(25, 1) = "April"
                    arr1(26, 1) = "Mai"
                    arr1(27, 1) = "Juni"
                    arr1(28, 1) = "Juli"
                    arr1(29, 1) = "August"
                    arr1(30, 1) = "September"
                    arr1(31, 1) = "Oktober"
                    arr1(32, 1) = "November"
                    arr1(33, 1) = "Dezember"
                    arr1(34, 1) = "GESAMT"


                    startMonth = 22

                    iMonat = 34


                    ' Month is rebuilt so that the same month keys now point at rows 22 to 33.
                    Month = New Dictionary(Of Integer, Integer)
                    icnt = 1
                    For i = startMonth To startMonth + 11
                        Month.Add(Right("0" & icnt, 2), i)
                        icnt += 1
                    Next

                    YearCol = 2
                    For i = Vonjahr To ToJahr
                        arr1(startMonth - 1, YearCol) = "Euro " & i
                        arr1(startMonth - 1, YearCol + 1) = "% "
                        YearCol += 2
                    Next

                    arr1(startMonth - 1, YearCol - 1) = ""

                    For Each dr As DataRow In dtJahre.Rows
                        ' Net costs (sumGMKONETTO) fill the Euro block; the gross cost sums from
                        ' the queries are not written.
                        arr1(Month(dr.Item("monatvon")), iYear(dr.Item("jahr"))) = dr.Item("sumgmkonetto")
                        MonthRow += 1

                    Next

                    '
                    ' total
                    '
                    For Each YearCol In iYear.Values
                        Dim sumRow = 0.0
                        For MonthRow = startMonth To startMonth + 11
                            sumRow += arr1(MonthRow, YearCol)
                        Next
                        arr1(iMonat, YearCol) = sumRow
                    Next

                    For Each YearCol In iYear.Values
                        ' Unlike in the kWh block, this range runs to startMonth + 12, so the Euro
                        ' totals in row 34 also get a year-to-year percentage.
                        For MonthRow = startMonth To startMonth + 12
                            If Not arr1(MonthRow, YearCol + 2) Is Nothing AndAlso Not arr1(MonthRow, YearCol) Is Nothing AndAlso arr1(MonthRow, YearCol + 2) > 0 AndAlso arr1(MonthRow, YearCol) > 0 Then
                                arr1(MonthRow, YearCol + 1) = Math.Round(((arr1(MonthRow, YearCol + 2) / arr1(MonthRow, YearCol)) * 100) - 100, 2)
                            End If
                        Next
                    Next

                    ' The whole array is written back in one assignment, avoiding a late-bound
                    ' automation call per cell.
                    wks.Range("A1:Z" & dtJahre.Rows.Count + 100).Value2 = arr1

                    '
                    ' name the worksheet tab
                    '
                    wks.Name = "Verbrauch- Kostenvergleich"

                    ' Bold formatting marks the month labels, the header rows, the total rows of
                    ' both blocks and the Euro header row.
                    Dim cols = wks.Range("A:A")
                    cols.Select()
                    cols.Font.Bold = True
                    '
                    ' Kopfzeilen
                    '
                    Dim rngKopf = wks.Range("A1:Z3")
                    rngKopf.Select()
                    rngKopf.Font.Bold = True

                    Dim rng11 = wks.Range("A" & dimEndMonth & ":Z" & dimEndMonth)
                    rng11.Select()
                    rng11.Font.Bold = True

                    'Euro Kopfzeile
                    Dim rng12 = wks.Range("A" & startMonth - 1 & ":Z" & startMonth - 1)
                    rng12.Select()
                    rng12.Font.Bold = True


                    Dim rng13 = wks.Range("A" & iMonat & ":Z" & iMonat)
                    rng13.Select()
                    rng13.Font.Bold = True

                    Dim rng1 = wks.Range("A1")

                    ' Selecting A1 leaves the view at the top of the sheet after the formatting
                    ' selections.
                    rng1.Select()

                    MsgBox("Bericht erfolgreich.", MsgBoxStyle.Information)
                Else
                    MsgBox("Kein EBB ausgewählt.", MsgBoxStyle.Exclamation)
                End If
            Else
                MsgBox("Es darf nur ein EBB ausgewählt sein", MsgBoxStyle.Information)
            End If
        Catch ex As Exception
            ' Any failure, including Excel not being available to CreateObject, is shown through
            ' the log handler with the exception message appended.
            TORTERIO.LogHandler.ShowError(GetType(Standardreports), "Fehler im Bericht " & vbNewLine & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Turns a comma-separated list into quoted SQL literals with embedded single quotes doubled.
    ''' For example, "A1, B'2" gives 'A1','B''2'. Null or empty input is returned unchanged.
    ''' </summary>
    Private Shared Function SqlWertListe(ByVal werte As String) As String
        If String.IsNullOrEmpty(werte) Then Return werte
        Dim teile = werte.Split(","c)
        For i = 0 To teile.Length - 1
            ' Each part is trimmed before quoting, so spaces after commas do not become part of
            ' the value.
            teile(i) = "'" & Replace(teile(i).Trim(), "'", "''") & "'"
        Next
        Return String.Join(",", teile)
    End Function
End Class
