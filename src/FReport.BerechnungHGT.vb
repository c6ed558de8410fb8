' Sums the monthly values in table t_em_hgt for one location over a period given as start and end
' strings in year-month-day order. The start's year supplies the months from the start month
' through December. The end's year supplies January up to, but not including, the end month. Both
' totals come from single-row queries through m_datasource.GetFirstRow. A missing row or a null
' sum counts as zero.
Imports TORTERIO.XMLStructure

Partial Public Class FReport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Both date strings must hold at least eight characters, with year, month and day at positions
    ''' 0, 4 and 6; shorter input throws and lands in the Catch. Only the end's year and month enter
    ''' the query.
    ''' </summary>
    Private Function BerechnungHGT(ByVal tAnfangswert As String, ByVal tEndwert As String, ByVal tOrt As String) As Double
        Try
            Dim hsumme As Double = 0
            Dim SQLStr As String = ""

            Dim jahr1 As String = tAnfangswert.Substring(0, 4)
            Dim monat1 As String = tAnfangswert.Substring(4, 2)

            ' Assigning the day substring to a Double converts it to a number, so the comparison
            ' with 15 below is numeric rather than textual.
            Dim tag1 As Double = tAnfangswert.Substring(6, 2)

            ' A start after the 15th skips to the next month. For example, "20230320" has day 20,
            ' so month "03" becomes 4 and only April onward counts. A start of "20231220" rolls
            ' over to "01" of 2024. The addition produces unpadded text such as "4", which is why
            ' the branches below accept both forms.
            If tag1 > 15 Then
                If monat1 = 12 Then
                    monat1 = "01"
                    jahr1 += 1
                Else
                    monat1 += 1
                End If
            End If

            Dim jahr2 As String = tEndwert.Substring(0, 4)
            Dim tag2 As String = tEndwert.Substring(6, 2)
            Dim monat2 As String = tEndwert.Substring(4, 2)

            ' Builds a SQL expression that adds the month columns from the start month through
            ' December. It relies on the column names used in the table.
            Dim XSumme As String = ""
            If monat1 = "01" Or monat1 = "1" Then
                XSumme = "Jan+Feb+Mar+Apr+Mai+Jun+Jul+Aug+Sep+Okt+Nov+Dez"
            ElseIf monat1 = "02" Or monat1 = "2" Then
                XSumme = "Feb+Mar+Apr+Mai+Jun+Jul+Aug+Sep+Okt+Nov+Dez"
            ElseIf monat1 = "03" Or monat1 = "3" Then
                XSumme = "Mar+Apr+Mai+Jun+Jul+Aug+Sep+Okt+Nov+Dez"
            ElseIf monat1 = "04" Or monat1 = "4" Then
                XSumme = "Apr+Mai+Jun+Jul+Aug+Sep+Okt+Nov+Dez"
            ElseIf monat1 = "05" Or monat1 = "5" Then
                XSumme = "Mai+Jun+Jul+Aug+Sep+Okt+Nov+Dez"
            ElseIf monat1 = "06" Or monat1 = "6" Then
                XSumme = "Jun+Jul+Aug+Sep+Okt+Nov+Dez"
            ElseIf monat1 = "07" Or monat1 = "7" Then
                XSumme = "Jul+Aug+Sep+Okt+Nov+Dez"
            ElseIf monat1 = "08" Or monat1 = "8" Then
                XSumme = "Aug+Sep+Okt+Nov+Dez"
            ElseIf monat1 = "09" Or monat1 = "9" Then
                XSumme = "Sep+Okt+Nov+Dez"
            ElseIf monat1 = "10" Or monat1 = "10" Then
                XSumme = "Okt+Nov+Dez"
            ElseIf monat1 = "11" Or monat1 = "11" Then
                XSumme = "Nov+Dez"
            ElseIf monat1 = "12" Or monat1 = "12" Then
                XSumme = "Dez"
            End If

            XSumme &= " as summe"

            ' Single quotes are doubled so that the year and location stay inside their SQL string
            ' literals.
            SQLStr = SQLStr & "select " & XSumme & " from t_em_hgt where jahr='" & Replace(jahr1, "'", "''") & "' and adrhg='" & Replace(tOrt, "'", "''") & "'"

            Dim row As System.Data.DataRow
            row = m_datasource.GetFirstRow(SQLStr)

            ' Sums January through the month before the end month. An end in January leaves this
            ' empty, since no earlier month of that year counts.
            Dim XSumme2 As String = ""
            If monat2 = "01" Or monat2 = "1" Then
            ElseIf monat2 = "02" Or monat2 = "2" Then
                XSumme2 = "Jan"
            ElseIf monat2 = "03" Or monat2 = "3" Then
                XSumme2 = "Jan+Feb"
            ElseIf monat2 = "04" Or monat2 = "4" Then
                XSumme2 = "Jan+Feb+Mar"
            ElseIf monat2 = "05" Or monat2 = "5" Then
                XSumme2 = "Jan+Feb+Mar+Apr"
            ElseIf monat2 = "06" Or monat2 = "6" Then
                XSumme2 = "Jan+Feb+Mar+Apr+Mai"
            ElseIf monat2 = "07" Or monat2 = "7" Then
                XSumme2 = "Jan+Feb+Mar+Apr+Mai+Jun"
            ElseIf monat2 = "08" Or monat2 = "8" Then
                XSumme2 = "Jan+Feb+Mar+Apr+Mai+Jun+Jul"
            ElseIf monat2 = "09" Or monat2 = "9" Then
                XSumme2 = "Jan+Feb+Mar+Apr+Mai+Jun+Jul+Aug"
            ElseIf monat2 = "10" Then
                XSumme2 = "Jan+Feb+Mar+Apr+Mai+Jun+Jul+Aug+Sep"
            ElseIf monat2 = "11" Then
                XSumme2 = "Jan+Feb+Mar+Apr+Mai+Jun+Jul+Aug+Sep+Okt"
            ElseIf monat2 = "12" Then
                XSumme2 = "Jan+Feb+Mar+Apr+Mai+Jun+Jul+Aug+Sep+Okt+Nov"
            End If

            XSumme2 &= " as summe"

            ' For a January end, the result is only the start-year total, and the second query is
            ' skipped.
            If monat2 = 1 Then
                If Not row Is Nothing AndAlso Not IsDBNull(row.Item("summe")) Then

                    hsumme = row.Item("summe")

                End If

            Else

                ' For example, an end of "20240510" sums Jan+Feb+Mar+Apr for 2024 and adds that to
                ' the start-year total.
                SQLStr = "select " & XSumme2 & " from t_em_hgt where jahr='" & Replace(jahr2, "'", "''") & "' and adrhg='" & Replace(tOrt, "'", "''") & "'"


                Dim row2 As System.Data.DataRow
                row2 = m_datasource.GetFirstRow(SQLStr)

                ' With no row for the end year, only the start-year sum counts, or 0 if that sum
                ' is also missing.
                If row2 Is Nothing Then

                    If Not row Is Nothing AndAlso Not IsDBNull(row.Item("summe")) Then

                        hsumme = row.Item("summe")

                    Else

                        hsumme = 0

                    End If


                Else


                    ' Each part is added only when its row exists and its sum is not DBNull, so a
                    ' missing year contributes 0 instead of failing.
                    If Not IsDBNull(row2.Item("summe")) Then


                        If Not row Is Nothing AndAlso Not IsDBNull(row.Item("summe")) Then


                            hsumme = row.Item("summe") + row2.Item("summe")

                        Else
                            hsumme = row2.Item("summe")

                        End If


                    Else

                        If Not row Is Nothing AndAlso Not IsDBNull(row.Item("summe")) Then

                            hsumme = row.Item("summe")

                        Else


                            hsumme = 0

                        End If


                    End If

                End If

            End If

            Return hsumme


        Catch ex As Exception

            ' After the message box the function ends without a Return, so Visual Basic hands back
            ' the Double default of 0.
            MsgBox("Fehler beim berechnen der summe" & ex.Message, MsgBoxStyle.Information)

        End Try
    End Function

End Class
