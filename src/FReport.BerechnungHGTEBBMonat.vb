' Shared report helpers that read base-year values and monthly sums through TORTERIODataSource
' queries built as SQL text. One helper picks a quantity for a base year, and another picks an
' emission factor, preferring a supplier-specific nonzero value over the general one. The main
' calculation adds or subtracts the twelve month columns Jan..Dez of t_em_hgt for a location to
' get a total over a date span, choosing the months from the start and end dates and a month
' count. The helpers share no state. Each one catches its own exceptions and then returns the
' type's default of 0.
Imports CommonUIControls
Imports EPPlus
Imports FormPrinting
Imports TORTERIO.XMLStructure
Imports TORTERIO.XMLStructure.Parameter.Filter
Imports TORTERIO.XMLStructure.Parameter

Imports System.Windows.Forms
Imports TORTERIO.Datenschutz
Partial Public Class FReport
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns the menge of the matching row with the latest datumvon, or 0 when no row matches. If
    ''' an exception occurs, a message box is shown and the function falls through to the Integer
    ''' default of 0.
    ''' </summary>
    Public Shared Function GetM2BasisJahr(tEbbID As Integer, tHGTbasis As String, ds As TORTERIODataSource, ByRef tListEBBID As List(Of Integer)) As Integer
        Try
            Dim M2Vergleich As Integer

            ' A row matches when tHGTbasis lies inside its year range, compared as four-character
            ' strings on the first four characters of datumvon and datumbis. Single quotes in
            ' tHGTbasis are doubled so the value stays inside the SQL string literal.
            Dim sql As String = "select menge,datumvon from t_em_zuw_bezgr_ebb where ebb_id = " & tEbbID & " and bezgr_id = 1 and substring(datumvon,1,4)  <= '" & Replace(tHGTbasis, "'", "''") & "' and substring(datumbis,1,4) >= '" & Replace(tHGTbasis, "'", "''") & "' order by datumvon"
            Dim tDTM2 As DataTable = ds.RunQuery(sql)
            Dim tM2 As Integer = 0
            ' With several overlapping rows, the loop overwrites tM2 on each pass, so the row
            ' ordered last by datumvon wins. For example, rows from 2019 (menge 100) and 2020
            ' (menge 120) covering base year 2020 give 120.
            If tDTM2.Rows.Count > 0 Then
                For Each tRowM2 As DataRow In tDTM2.Rows

                    ' The assignment converts the column value implicitly, so a DBNull here raises
                    ' an error that the Catch below handles.
                    tM2 = tRowM2("menge")


                Next
                M2Vergleich = tM2
            Else
                M2Vergleich = 0
            End If

            Return M2Vergleich

        Catch ex As Exception
            ' After the message box, no Return runs, so the caller receives 0.
            MsgBox("Fehler beim auslesen der M2 für das Basisjahr", MsgBoxStyle.Critical)
        End Try

    End Function

    ''' <summary>
    ''' Looks up the factor for entity, emission type and year in two steps, falling back to 0 when
    ''' neither table has a row. Any exception is swallowed without a message, and the Double
    ''' default of 0 is returned.
    ''' </summary>
    Public Shared Function GetCO2BasisJahr(tVersorgerID As Integer, tEntID As Integer, tEmID As Integer, tJahr As Integer, ds As TORTERIODataSource) As Double
        Try
            Dim CO2Basis As Double

            'prüfen ob faktor versorger gepflegt ist
            Dim sqlvers As String = "select faktor from t_em_emission_versorger where versorger_id=" & tVersorgerID & " and jahr='" & tJahr & "' and ent_id=" & tEntID & " and em_id=" & tEmID & " and faktor <> 0"
            ' The supplier query filters out faktor = 0, so a stored zero counts as "not
            ' maintained" and triggers the general lookup instead.
            Dim dtvers As DataTable = ds.RunQuery(sqlvers)

            If dtvers.Rows.Count > 0 Then
                CO2Basis = dtvers.Rows(0)("faktor")
            Else
                ' The general table is searched without a supplier and without excluding zero, so
                ' a stored 0 here is returned as is. Only the first row is used.
                Dim sql As String = "select faktor from t_em_emission where ent_id=" & tEntID & " and jahr='" & tJahr & "' and em_id=" & tEmID
                Dim tDTcO2 As DataTable = ds.RunQuery(sql)

                If tDTcO2.Rows.Count > 0 Then
                    CO2Basis = tDTcO2.Rows(0)("faktor")
                Else
                    CO2Basis = 0
                End If
            End If


            Return CO2Basis

        Catch ex As Exception

        End Try


    End Function

    ''' <summary>
    ''' Sums month columns of the t_em_hgt row for location tOrt over the span
    ''' tAnfangswert..tEndwert, with tdif selecting the strategy: 12 or more, less than 12 in the
    ''' same year, or less than 12 across years. Only the rows for the start year and the end year
    ''' are read. letzterTagImMonat suppresses the end-month subtraction or addition in the
    ''' short-span cases. Errors show a message and yield 0.
    ''' </summary>
    Public Shared Function BerechnungHGTEBB_Monat(tAnfangswert As DateTime, tEndwert As DateTime, tOrt As String, tdif As Integer, ds As TORTERIODataSource, letzterTagImMonat As Boolean) As Double

        Try
            Dim summe As Double = 0
            Dim fromclause As String = ""

            ' Year, month and day are stored as strings without leading zeros, for example "3", so
            ' the "03" comparisons below never match and only the single-digit forms do.
            Dim jahrA As String = tAnfangswert.Year
            Dim monatA As String = tAnfangswert.Month
            Dim tagN As String = tEndwert.Day


            Dim jahrE As String = tEndwert.Year
            Dim monatE As String = tEndwert.Month

            Dim tmpMonat As String = ""
            Dim tmpMonatE As String = ""

            If monatE = 0 Then
                monatE = 12
            End If

            ' Long span: sum from the start month through Dez of jahrA, plus Jan through the month
            ' before the end month of jahrE. For example, 2021-04-10 to 2022-03-20 gives Apr..Dez
            ' of 2021 plus Jan+Feb of 2022.
            If tdif >= 12 Then
                'anfangsmonat
                If monatA = "01" Or monatA = "1" Then
                    tmpMonat = "Jan+Feb+Mar+Apr+Mai+Jun+Jul+Aug+Sep+Okt+Nov+Dez"
                ElseIf monatA = "02" Or monatA = "2" Then
                    tmpMonat = "Feb+Mar+Apr+Mai+Jun+Jul+Aug+Sep+Okt+Nov+Dez"
                ElseIf monatA = "03" Or monatA = "3" Then
                    tmpMonat = "Mar+Apr+Mai+Jun+Jul+Aug+Sep+Okt+Nov+Dez"
                ElseIf monatA = "04" Or monatA = "4" Then
                    tmpMonat = "Apr+Mai+Jun+Jul+Aug+Sep+Okt+Nov+Dez"
                ElseIf monatA = "05" Or monatA = "5" Then
                    tmpMonat = "Mai+Jun+Jul+Aug+Sep+Okt+Nov+Dez"
                ElseIf monatA = "06" Or monatA = "6" Then
                    tmpMonat = "Jun+Jul+Aug+Sep+Okt+Nov+Dez"
                ElseIf monatA = "07" Or monatA = "7" Then
                    tmpMonat = "Jul+Aug+Sep+Okt+Nov+Dez"
                ElseIf monatA = "08" Or monatA = "8" Then
                    tmpMonat = "Aug+Sep+Okt+Nov+Dez"
                ElseIf monatA = "09" Or monatA = "9" Then
                    tmpMonat = "Sep+Okt+Nov+Dez"
                ElseIf monatA = "10" Or monatA = "10" Then
                    tmpMonat = "Okt+Nov+Dez"
                ElseIf monatA = "11" Or monatA = "11" Then
                    tmpMonat = "Nov+Dez"
                ElseIf monatA = "12" Or monatA = "12" Then
                    tmpMonat = "Dez"
                End If

                ' The alias summe lets every query variant be read through the same column name.
                tmpMonat = tmpMonat & " as summe"


                ' Single quotes in tOrt are doubled so the location stays inside the SQL string
                ' literal.
                fromclause = fromclause & "select " & tmpMonat & " from t_em_hgt where jahr='" & jahrA & "' and adrhg='" & Replace(tOrt, "'", "''") & "'"

                ' The code treats Nothing from GetFirstRow as "no row for this year and location".
                Dim ds1row1 As DataRow = ds.GetFirstRow(fromclause)

                'Endmonat
                If Not monatE = "01" And Not monatE = "1" Then
                    ' The end month itself is excluded, so an end in March counts only Jan+Feb. An
                    ' end in January leaves tmpMonatE empty, and that case is handled without a
                    ' second query.
                    If monatE = "02" Or monatE = "2" Then
                        tmpMonatE = "Jan"
                    ElseIf monatE = "03" Or monatE = "3" Then
                        tmpMonatE = "Jan+Feb"
                    ElseIf monatE = "04" Or monatE = "4" Then
                        tmpMonatE = "Jan+Feb+Mar"
                    ElseIf monatE = "05" Or monatE = "5" Then
                        tmpMonatE = "Jan+Feb+Mar+Apr"
                    ElseIf monatE = "06" Or monatE = "6" Then
                        tmpMonatE = "Jan+Feb+Mar+Apr+Mai"
                    ElseIf monatE = "07" Or monatE = "7" Then
                        tmpMonatE = "Jan+Feb+Mar+Apr+Mai+Jun"
                    ElseIf monatE = "08" Or monatE = "8" Then
                        tmpMonatE = "Jan+Feb+Mar+Apr+Mai+Jun+Jul"
                    ElseIf monatE = "09" Or monatE = "9" Then
                        tmpMonatE = "Jan+Feb+Mar+Apr+Mai+Jun+Jul+Aug"
                    ElseIf monatE = "10" Then
                        tmpMonatE = "Jan+Feb+Mar+Apr+Mai+Jun+Jul+Aug+Sep"
                    ElseIf monatE = "11" Then
                        tmpMonatE = "Jan+Feb+Mar+Apr+Mai+Jun+Jul+Aug+Sep+Okt"
                    ElseIf monatE = "12" Then
                        tmpMonatE = "Jan+Feb+Mar+Apr+Mai+Jun+Jul+Aug+Sep+Okt+Nov"
                    End If
                End If
                ' When the span exceeds 12 months and ends in December, the whole end year is
                ' counted, December included.
                If tdif > 12 Then
                    If monatE = 12 Then
                        tmpMonatE = "Jan+Feb+Mar+Apr+Mai+Jun+Jul+Aug+Sep+Okt+Nov+Dez"
                    End If
                End If
                tmpMonatE = tmpMonatE & " as summe"

                ' An end in January adds nothing from jahrE, so the result is just the start-year
                ' part, or 0 if that row or value is missing.
                If monatE = 1 Then
                    If Not ds1row1 Is Nothing Then
                        If Not IsDBNull(ds1row1.Item("summe")) Then
                            summe = ds1row1.Item("summe")
                        End If
                    End If
                Else
                    fromclause = ""
                    fromclause = fromclause & "select " & tmpMonatE & " from t_em_hgt where jahr='" & jahrE & "' and adrhg='" & Replace(tOrt, "'", "''") & "'"

                    ' If the end-year row is missing, or its sum is DBNull, the start-year part
                    ' alone is used. If the start-year row is missing too, summe stays 0.
                    Dim ds1row2 As DataRow = ds.GetFirstRow(fromclause)

                    'muss berechnet werden
                    If ds1row2 Is Nothing Then
                        If Not ds1row1 Is Nothing Then
                            If Not IsDBNull(ds1row1.Item("summe")) Then
                                summe = ds1row1.Item("summe")
                            Else
                                summe = 0
                            End If

                        End If
                    Else
                        If Not IsDBNull(ds1row2.Item("summe")) Then

                            ' Both parts are added only when both are present. A missing
                            ' start-year value leaves just the end-year part.
                            If Not ds1row1 Is Nothing AndAlso Not IsDBNull(ds1row1.Item("summe")) Then
                                summe = ds1row1.Item("summe") + ds1row2.Item("summe")
                            Else
                                summe = ds1row2.Item("summe")
                            End If
                        Else
                            If Not ds1row1 Is Nothing Then
                                If Not IsDBNull(ds1row1.Item("summe")) Then
                                    summe = ds1row1.Item("summe")
                                Else
                                    summe = 0
                                End If

                            End If
                        End If
                    End If

                End If

            Else

                ' Short span within one year: the code computes (start month..Dez) minus (end
                ' month..Dez), which leaves start month through the month before the end month.
                If jahrE = jahrA Then

                    'anfangsmonat
                    If monatA = "01" Or monatA = "1" Then
                        tmpMonat = "Jan+Feb+Mar+Apr+Mai+Jun+Jul+Aug+Sep+Okt+Nov+Dez"
                    ElseIf monatA = "02" Or monatA = "2" Then
                        tmpMonat = "Feb+Mar+Apr+Mai+Jun+Jul+Aug+Sep+Okt+Nov+Dez"
                    ElseIf monatA = "03" Or monatA = "3" Then
                        tmpMonat = "Mar+Apr+Mai+Jun+Jul+Aug+Sep+Okt+Nov+Dez"
                    ElseIf monatA = "04" Or monatA = "4" Then
                        tmpMonat = "Apr+Mai+Jun+Jul+Aug+Sep+Okt+Nov+Dez"
                    ElseIf monatA = "05" Or monatA = "5" Then
                        tmpMonat = "Mai+Jun+Jul+Aug+Sep+Okt+Nov+Dez"
                    ElseIf monatA = "06" Or monatA = "6" Then
                        tmpMonat = "Jun+Jul+Aug+Sep+Okt+Nov+Dez"
                    ElseIf monatA = "07" Or monatA = "7" Then
                        tmpMonat = "Jul+Aug+Sep+Okt+Nov+Dez"
                    ElseIf monatA = "08" Or monatA = "8" Then
                        tmpMonat = "Aug+Sep+Okt+Nov+Dez"
                    ElseIf monatA = "09" Or monatA = "9" Then
                        tmpMonat = "Sep+Okt+Nov+Dez"
                    ElseIf monatA = "10" Or monatA = "10" Then
                        tmpMonat = "Okt+Nov+Dez"
                    ElseIf monatA = "11" Or monatA = "11" Then
                        tmpMonat = "Nov+Dez"
                    ElseIf monatA = "12" Or monatA = "12" Then
                        tmpMonat = "Dez"
                    End If

                    tmpMonat = tmpMonat & " as summe"


                    fromclause = fromclause & "select " & tmpMonat & " from t_em_hgt where jahr='" & jahrA & "' and adrhg='" & Replace(tOrt, "'", "''") & "'"

                    ' Unlike the long-span branch, ds1row1 is read below without a Nothing check.
                    ' A missing row therefore ends in the Catch, and the result is 0.
                    Dim ds1row1 As DataRow = ds.GetFirstRow(fromclause)

                    'Endmonat
                    If tagN >= 15 AndAlso Not monatE = 12 Then
                        'nur bis zum nachsten Monat rechnen

                        monatE = monatE + 1
                    End If

                    ' Before this point, an end day of 15 or later moves monatE one month ahead,
                    ' unless it is already 12, so the end month then counts fully. The string "7"
                    ' plus 1 becomes "8" through numeric addition. For example, 2022-03-01 to
                    ' 2022-07-20 subtracts Aug..Dez and yields Mar..Jul, while an end day of 10
                    ' yields Mar..Jun.
                    If Not monatE = "01" And Not monatE = "1" Then
                        If monatE = "02" Or monatE = "2" Then
                            tmpMonatE = "Feb+Mar+Apr+Mai+Jun+Jul+Aug+Sep+Okt+Nov+Dez"
                        ElseIf monatE = "03" Or monatE = "3" Then
                            tmpMonatE = "Mar+Apr+Mai+Jun+Jul+Aug+Sep+Okt+Nov+Dez"
                        ElseIf monatE = "04" Or monatE = "4" Then
                            tmpMonatE = "Apr+Mai+Jun+Jul+Aug+Sep+Okt+Nov+Dez"
                        ElseIf monatE = "05" Or monatE = "5" Then
                            tmpMonatE = "Mai+Jun+Jul+Aug+Sep+Okt+Nov+Dez"
                        ElseIf monatE = "06" Or monatE = "6" Then
                            tmpMonatE = "Jun+Jul+Aug+Sep+Okt+Nov+Dez"
                        ElseIf monatE = "07" Or monatE = "7" Then
                            tmpMonatE = "Jul+Aug+Sep+Okt+Nov+Dez"
                        ElseIf monatE = "08" Or monatE = "8" Then
                            tmpMonatE = "Aug+Sep+Okt+Nov+Dez"
                        ElseIf monatE = "09" Or monatE = "9" Then
                            tmpMonatE = "Sep+Okt+Nov+Dez"
                        ElseIf monatE = "10" Then
                            tmpMonatE = "Okt+Nov+Dez"
                        ElseIf monatE = "11" Then
                            tmpMonatE = "Nov+Dez"
                        ElseIf monatE = "12" Then
                            tmpMonatE = "Dez"
                        End If
                    End If

                    tmpMonatE = tmpMonatE & " as summe"
                    ' With letzterTagImMonat set, the subtrahend is forced to 0, so summe becomes
                    ' the full start month..Dez total.
                    If letzterTagImMonat = True Then
                        tmpMonatE = "0 as summe"
                    End If

                    fromclause = ""
                    ' The query uses jahrA, which equals jahrE in this branch.
                    fromclause = fromclause & "select " & tmpMonatE & " from t_em_hgt where jahr='" & jahrA & "' and adrhg='" & Replace(tOrt, "'", "''") & "'"

                    Dim ds1row2 As DataRow = ds.GetFirstRow(fromclause)

                    ' A missing row or DBNull sum leaves summe at 0 rather than falling back to
                    ' the start-year total.
                    If Not ds1row2 Is Nothing Then
                        If Not IsDBNull(ds1row2.Item("summe")) Then

                            summe = (ds1row1.Item("Summe") - ds1row2.Item("summe"))
                        End If
                    End If
                Else

                    'anfangsmonat
                    If monatA = "01" Or monatA = "1" Then
                        tmpMonat = "Jan+Feb+Mar+Apr+Mai+Jun+Jul+Aug+Sep+Okt+Nov+Dez"
                    ElseIf monatA = "02" Or monatA = "2" Then
                        tmpMonat = "Feb+Mar+Apr+Mai+Jun+Jul+Aug+Sep+Okt+Nov+Dez"
                    ElseIf monatA = "03" Or monatA = "3" Then
                        tmpMonat = "Mar+Apr+Mai+Jun+Jul+Aug+Sep+Okt+Nov+Dez"
                    ElseIf monatA = "04" Or monatA = "4" Then
                        tmpMonat = "Apr+Mai+Jun+Jul+Aug+Sep+Okt+Nov+Dez"
                    ElseIf monatA = "05" Or monatA = "5" Then
                        tmpMonat = "Mai+Jun+Jul+Aug+Sep+Okt+Nov+Dez"
                    ElseIf monatA = "06" Or monatA = "6" Then
                        tmpMonat = "Jun+Jul+Aug+Sep+Okt+Nov+Dez"
                    ElseIf monatA = "07" Or monatA = "7" Then
                        tmpMonat = "Jul+Aug+Sep+Okt+Nov+Dez"
                    ElseIf monatA = "08" Or monatA = "8" Then
                        tmpMonat = "Aug+Sep+Okt+Nov+Dez"
                    ElseIf monatA = "09" Or monatA = "9" Then
                        tmpMonat = "Sep+Okt+Nov+Dez"
                    ElseIf monatA = "10" Or monatA = "10" Then
                        tmpMonat = "Okt+Nov+Dez"
                    ElseIf monatA = "11" Or monatA = "11" Then
                        tmpMonat = "Nov+Dez"
                    ElseIf monatA = "12" Or monatA = "12" Then
                        tmpMonat = "Dez"
                    End If

                    tmpMonat = tmpMonat & " as summe"

                    fromclause = fromclause & "select " & tmpMonat & " from t_em_hgt where jahr='" & jahrA & "' and adrhg='" & Replace(tOrt, "'", "''") & "'"

                    ' Short span across a year boundary: start month..Dez of jahrA plus Jan up to
                    ' the month before the end month of jahrE. For example, 2021-11-05 to
                    ' 2022-02-10 gives Nov+Dez of 2021 plus Jan of 2022.
                    Dim ds1row1 As DataRow = ds.GetFirstRow(fromclause)

                    'Endmonat
                    If monatE = "01" Or monatE = "1" Then
                        ' An end in January counts January only when letzterTagImMonat is False.
                        ' Otherwise the Integer 0 becomes the text "0", and the query returns the
                        ' constant 0.
                        If letzterTagImMonat = True Then
                            tmpMonatE = 0
                        Else
                            tmpMonatE = "Jan"
                        End If

                    ElseIf monatE = "02" Or monatE = "2" Then
                        ' An end in February also yields just "Jan", because the end month itself
                        ' is left out.
                        tmpMonatE = "Jan"
                    ElseIf monatE = "03" Or monatE = "3" Then
                        tmpMonatE = "Jan+Feb"
                    ElseIf monatE = "04" Or monatE = "4" Then
                        tmpMonatE = "Jan+Feb+Mar"
                    ElseIf monatE = "05" Or monatE = "5" Then
                        tmpMonatE = "Jan+Feb+Mar+Apr"
                    ElseIf monatE = "06" Or monatE = "6" Then
                        tmpMonatE = "Jan+Feb+Mar+Apr+Mai"
                    ElseIf monatE = "07" Or monatE = "7" Then
                        tmpMonatE = "Jan+Feb+Mar+Apr+Mai+Jun"
                    ElseIf monatE = "08" Or monatE = "8" Then
                        tmpMonatE = "Jan+Feb+Mar+Apr+Mai+Jun+Jul"
                    ElseIf monatE = "09" Or monatE = "9" Then
                        tmpMonatE = "Jan+Feb+Mar+Apr+Mai+Jun+Jul+Aug"
                    ElseIf monatE = "10" Then
                        tmpMonatE = "Jan+Feb+Mar+Apr+Mai+Jun+Jul+Aug+Sep"
                    ElseIf monatE = "11" Then
                        tmpMonatE = "Jan+Feb+Mar+Apr+Mai+Jun+Jul+Aug+Sep+Okt"
                    ElseIf monatE = "12" Then
                        tmpMonatE = "Jan+Feb+Mar+Apr+Mai+Jun+Jul+Aug+Sep+Okt+Nov"
                    End If

                    tmpMonatE = tmpMonatE & " as summe"

                    fromclause = ""
                    fromclause = fromclause & "select " & tmpMonatE & " from t_em_hgt where jahr='" & jahrE & "' and adrhg='" & Replace(tOrt, "'", "''") & "'"
                    Dim ds1row2 As DataRow = ds.GetFirstRow(fromclause)

                    ' Here too, a missing end-year row or DBNull sum leaves summe at 0, and the
                    ' start-year part is then not returned on its own.
                    If Not ds1row2 Is Nothing Then
                        If Not IsDBNull(ds1row2.Item("summe")) Then
                            summe = (ds1row1.Item("Summe") + ds1row2.Item("summe"))
                        End If
                    End If
                End If
            End If

            ' The result is always the single computed total for the chosen branch, and 0 when no
            ' branch assigned a value.
            Return summe


        Catch ex As Exception
            ' Only a message is shown. The function then ends without a Return and yields the
            ' Double default of 0.
            MsgBox("Fehler beim berechnen der summe" & ex.Message, MsgBoxStyle.Information)
        End Try
    End Function

End Class
