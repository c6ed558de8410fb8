' Builds two Excel reports by driving Excel through late-bound COM automation, filling each sheet
' from SQL query results. Each report runs its queries through the data source and reads a block
' of cells into a 1-based two-dimensional array. It then writes values, dates and formula strings
' into that array and assigns the whole array back to the same range in one step. The benchmark
' report starts from a template file and lays three tables side by side from row 8. The
' consumption report starts from a blank workbook and writes one header row followed by one row
' per record.
Imports System.Data.SqlClient
Imports TORTERIO
Imports TORTERIO.XMLStructure
Imports TORTERIO.BLL
Imports System.IO
Imports TORTERIO.PlugIns


Imports System.Data
Imports TORTERIO.PlugInLib

Partial Public Class Standardreports



#Region "EB Auswertungen"
    ''' <summary>
    ''' Report für Energiestatistik
    ''' </summary>
    Public Shared Sub ReportStatistikBenchmark(ByVal ds As TORTERIODataSource, ByVal NodeID As String, ByVal SourceID As String, ByVal Jahr As String, ByVal Zaehlpunktnummer As String, ByVal Zaehlername As String)
        Try

            Dim templatefile_ As String 'Vorlagedatei
            Dim objWorksheet_, objApp_ As Object
            ' The template is looked up under the plug-in application data folder; without it the
            ' report only shows a message and Excel is never started.
            templatefile_ = Path.Combine(PlugInManager.AppDataPath, "Templates\EnergieStatistikBenchmark.xlt")
            If IO.File.Exists(templatefile_) Then 'Check if template file exists
                objApp_ = CreateObject("Excel.Application")
                objApp_.Visible = True
                objApp_.Workbooks.Open(templatefile_)
                'Worksheet festlegen
                objWorksheet_ = objApp_.Worksheets(1)
                objWorksheet_.Select()
                objWorksheet_.Range("A1")

                Dim SQL_ = ""
                ' Query 1 sums ValueFloat per distinct timestamp down to the minute and keeps the
                ' 7 largest sums, so the first row holds the peak.
                SQL_ &= "select top 7 sum(ValueFloat) as maxWertKW_15min" & vbCrLf
                SQL_ &= ",day(LogTime) as Tag,MONTH(logtime) as  Monat,YEAR(logtime) as Jahr" & vbCrLf
                SQL_ &= ",datepart(hour,logtime) as Stunde ,datepart(minute,logtime) as Minutes" & vbCrLf
                SQL_ &= "from LogValues" & vbCrLf
                SQL_ &= "where" & vbCrLf
                SQL_ &= "YEAR(logtime) ='" & Replace(Jahr, "'", "''") & "'" & vbCrLf
                SQL_ &= "and SourceId=" & Val(SourceID) & vbCrLf
                SQL_ &= "and NodeId=" & Val(NodeID) & vbCrLf
                SQL_ &= "group by day(logtime),MONTH(logtime),YEAR(logtime),datepart(hour,logtime),datepart(minute,logtime)" & vbCrLf
                SQL_ &= "order by sum(valuefloat) desc" & vbCrLf

                Dim dt_ As DataTable = ds.RunQuery(SQL_)
                'Sum- Werte
                Dim SQL2_ = ""
                ' Query 2 keeps the 7 days with the largest sum divided by 4; for example 96
                ' values of 10 on one day give 960 / 4 = 240.
                SQL2_ &= "select top 7 sum(ValueFloat)/4 as kwhProTag" & vbCrLf
                SQL2_ &= ",day(LogTime) as Tag,MONTH(logtime) as  Monat,YEAR(logtime) as Jahr" & vbCrLf
                SQL2_ &= "from LogValues" & vbCrLf
                SQL2_ &= "where" & vbCrLf
                SQL2_ &= "YEAR(logtime) ='" & Replace(Jahr, "'", "''") & "'" & vbCrLf
                SQL2_ &= "and  SourceId=" & Val(SourceID) & vbCrLf
                SQL2_ &= "and NodeId=" & Val(NodeID) & vbCrLf
                SQL2_ &= "group by day(logtime),MONTH(logtime),YEAR(logtime)" & vbCrLf
                SQL2_ &= "order by sum(ValueFloat)/4 desc" & vbCrLf

                Dim dt2_ As DataTable = ds.RunQuery(SQL2_)
                'Sum- Werte
                Dim SQL3_ = ""
                ' Query 3 has no TOP, so it returns one row per month that has data, in calendar
                ' order, at most 12 rows for one year.
                SQL3_ &= "select sum(ValueFloat)/4 as kwhProMonat" & vbCrLf
                SQL3_ &= " ,MONTH(logtime) as  Monat,YEAR(logtime) as Jahr" & vbCrLf
                SQL3_ &= "from LogValues" & vbCrLf
                SQL3_ &= "where" & vbCrLf
                SQL3_ &= "YEAR(logtime) ='" & Replace(Jahr, "'", "''") & "'" & vbCrLf
                SQL3_ &= " and SourceId=" & Val(SourceID) & vbCrLf
                SQL3_ &= "and NodeId=" & Val(NodeID) & vbCrLf
                SQL3_ &= "group by MONTH(logtime),YEAR(logtime)" & vbCrLf
                SQL3_ &= "order by MONTH(logtime)" & vbCrLf
                Dim dt3_ As DataTable = ds.RunQuery(SQL3_)


                Dim vArray As Array
                vArray = objWorksheet_.UsedRange.Value2
                ' Value2 of a multi-cell range comes back as an array indexed from 1, so
                ' SetValue(value, row, col) addresses worksheet cells directly, e.g. (8, 1) is A8.
                vArray = objWorksheet_.Range("A1:Z60").Value2
                Dim StartRow, col, iStartRow, icol, iStartCol2, iStartCol3 As Integer
                StartRow = 8
                col = 1
                iStartRow = StartRow
                icol = col
                iStartCol2 = 1
                iStartCol3 = 1
                iStartCol2 = 6
                iStartCol3 = 10
                icol = col

                '1.Tabelle
                For Each dr_ As DataRow In dt_.Rows

                    ' Table 1 fills columns A to D from row 8: the sum, the date, hour and minute
                    ' joined with a colon, and the weekday name.
                    vArray.SetValue(dr_.Item("maxWertKW_15min"), iStartRow, icol)
                    icol += 1
                    Dim d As Date = New Date(CInt(dr_.Item("jahr")), CInt(dr_.Item("monat")), CInt(dr_.Item("tag")))
                    vArray.SetValue(d, iStartRow, icol)
                    icol += 1
                    vArray.SetValue(dr_.Item("stunde") & ":" & dr_.Item("minutes"), iStartRow, icol)
                    icol += 1
                    ' Passing Monday as the first day to both Weekday and WeekdayName keeps them
                    ' consistent, so weekday number 1 maps back to Monday.
                    vArray.SetValue(WeekdayName(Weekday(d, FirstDayOfWeek.Monday), False, FirstDayOfWeek.Monday), iStartRow, icol)
                    icol += 1
                    iStartRow += 1
                    icol = col
                Next dr_

                '2.Tabelle
                iStartRow = StartRow
                ' Table 2 reuses rows 8 onward but starts at column F, writing the day value, date
                ' and weekday into F, G and H.
                icol = iStartCol2
                For Each dr_ As DataRow In dt2_.Rows
                    vArray.SetValue(dr_.Item("kwhProTag"), iStartRow, icol)
                    icol += 1
                    Dim d As Date = New Date(CInt(dr_.Item("jahr")), CInt(dr_.Item("monat")), CInt(dr_.Item("tag")))
                    vArray.SetValue(d, iStartRow, icol)
                    icol += 1
                    vArray.SetValue(WeekdayName(Weekday(d, FirstDayOfWeek.Monday), False, FirstDayOfWeek.Monday), iStartRow, icol)
                    icol += 1
                    iStartRow += 1
                    icol = iStartCol2
                Next dr_

                '3.Tabelle
                iStartRow = StartRow
                Dim i3 As Integer
                icol = iStartCol3
                ' Row 20 is the total row, directly below the twelve month rows 8 to 19.
                i3 = iStartRow + 12 'Row mit Gesamtsumme
                For Each dr_ As DataRow In dt3_.Rows
                    ' The column index is raised before each write, so a row starting from 10
                    ' fills K, L and M rather than J.
                    icol += 1
                    vArray.SetValue(dr_.Item("kwhProMonat"), iStartRow, icol)
                    icol += 1
                    ' Column L gets a formula giving the month's share of the total in K20 as a
                    ' percentage, e.g. "=K8/K20*100" for the first month.
                    vArray.SetValue("=K" & iStartRow & "/K" & i3 & "*100", iStartRow, icol)
                    icol += 1
                    ' Column M divides the monthly value by the number of days in that month, so
                    ' 3100 in January gives 100.
                    vArray.SetValue(dr_.Item("kwhProMonat") / DateTime.DaysInMonth(CInt(dr_.Item("jahr")), CInt(dr_.Item("monat"))), iStartRow, icol)
                    icol += 1

                    iStartRow += 1
                    icol = iStartCol3
                Next dr_
                ' D20 divides the yearly total in K20 by A8, the largest value from table 1.
                vArray.SetValue("=K20/A8", 20, 4)

                'Formeln
                vArray.SetValue(Zaehlpunktnummer, 2, 4)
                vArray.SetValue(Zaehlername, 3, 4)
                vArray.SetValue(Jahr, 4, 4)
                'Format Datumsspalten 
                objWorksheet_.Columns("B:B").NumberFormat = "dd.mm.YYY"
                objWorksheet_.Columns("G:G").NumberFormat = "dd.mm.YYY"

                ' The whole A1:Z60 block is written back at once. Any template formula in that
                ' block was read as its value and is written back as a constant.
                objWorksheet_.Range("A1:Z60").Value2 = vArray
                'Formate

                objWorksheet_.Range("A1").Select()
                ' The total formula is set after the array write-back because that write would
                ' overwrite K20 with the value read earlier.
                objWorksheet_.Cells(20, 11) = "=+SUM(K8:K19)"
                MsgBox("Bericht erfolgreich.", MsgBoxStyle.Information)
            Else
                MsgBox("Vorlage nicht vorhanden (EnergieStatistikBenchmark.xlt) ")
            End If
        Catch ex As Exception
            ' Any failure, including Excel not being available or a date built from bad row
            ' values, is reported through the log handler rather than rethrown.
            LogHandler.ShowError(GetType(Standardreports), "Fehler im Bericht " & vbCrLf & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Bericht für SAP Export EBB Bezeichnung Verbrauchsreport
    ''' </summary>
    Public Shared Sub ReportEBBBezVerbrauch(ByVal ds As TORTERIODataSource, ByVal Jahr As String, EBBBezeichnung As String)
        Try

            ' Produces a consumption listing for one year, filtered by an EBB designation, in a
            ' new workbook.
            Dim objWorksheet_, objApp_ As Object
            'Excel öffnen und neue Datei erstellen
            objApp_ = CreateObject("Excel.Application")
            objApp_.Visible = True
            objApp_.Workbooks.Add()
            'Worksheet festlegen
            objWorksheet_ = objApp_.Worksheets(1)
            objWorksheet_.Select()
            objWorksheet_.Range("A1")


            Dim SQL_ = ""
            SQL_ &= "select " & vbCrLf
            SQL_ &= "verb.*" & vbCrLf
            ' Left joins keep every consumption row even when no matching EBB, supplier, meter or
            ' type exists; those columns are then null.
            SQL_ &= ",ebb.BEZEICHNUNG,vers.NAME as versorgername,zae.ZAEHLER_NAME,zae.ZAEHLER_NR,ebbtyp.TYPBEZEICHNUNG as Typbezeichnung" & vbCrLf
            SQL_ &= "from T_EM_VERBRAUCH verb" & vbCrLf
            SQL_ &= "left join T_EM_EBB ebb on verb.EBB_ID = ebb.EBB_ID" & vbCrLf
            SQL_ &= "left join T_EM_VERSORGER vers on vers.VERSORGER_ID = verb.VERSORGER_ID" & vbCrLf
            SQL_ &= "left join T_EM_ZAEHLER zae on zae.ZAEHLER_ID = verb.ZAEHLER_ID" & vbCrLf
            SQL_ &= "left join T_EM_EBBTYP ebbtyp on ebbtyp.TYP_ID = ebb.TYP_ID " & vbCrLf
            SQL_ &= "where verb.jahr = '" & Replace(Jahr, "'", "''") & "'" & vbCrLf

            ' A filter containing "<>" turns into a not-equal test with every "<>" removed, so
            ' "<>Halle" selects all designations except Halle.
            If EBBBezeichnung.ToString.Contains("<>") Then
                SQL_ &= "and BEZEICHNUNG != '" & EBBBezeichnung.ToString.Replace("<>", "").Replace("'", "''") & "'" & vbCrLf

            Else
                SQL_ &= "and BEZEICHNUNG='" & EBBBezeichnung.Replace("'", "''") & "'" & vbCrLf
            End If

            ' Rows are grouped visually by type because of this ordering; there is no further sort
            ' inside a type.
            SQL_ &= "order by TYPBEZEICHNUNG" & vbCrLf
            Dim dt_ As DataTable = ds.RunQuery(SQL_)

            Dim vArray As Array
            vArray = objWorksheet_.UsedRange.Value2
            ' The range is sized to the result count plus 10 rows, which leaves room for the
            ' header row plus one row per record; with no records it is A1:Z10 and only headers
            ' appear.
            vArray = objWorksheet_.Range("A1:Z" & dt_.Rows.Count + 10).Value2
            Dim StartRow, col, iStartRow, icol As Integer
            StartRow = 1
            col = 1
            iStartRow = StartRow
            icol = col

            ' Row 1 gets ten headers in columns A to J, matching the order in which each data row
            ' is written below.
            vArray.SetValue("Typbezeichnung", 1, icol)
            icol += 1
            vArray.SetValue("EBB-Bezeichnung", 1, icol)
            icol += 1
            vArray.SetValue("Zählername", 1, icol)
            icol += 1
            vArray.SetValue("Zählernummer", 1, icol)
            icol += 1
            vArray.SetValue("Jahr", 1, icol)
            icol += 1
            vArray.SetValue("Verbrauch", 1, icol)
            icol += 1
            vArray.SetValue("Kosten", 1, icol)
            icol += 1
            vArray.SetValue("Versorger", 1, icol)
            icol += 1
            vArray.SetValue("Zeit Von", 1, icol)
            icol += 1
            vArray.SetValue("Zeit Bis", 1, icol)
            icol += 1

            iStartRow += 1
            icol = col

            For Each dr_ As DataRow In dt_.Rows

                vArray.SetValue(dr_.Item("typbezeichnung"), iStartRow, icol)
                icol += 1

                vArray.SetValue(dr_.Item("bezeichnung"), iStartRow, icol)
                icol += 1

                vArray.SetValue(dr_.Item("zaehler_name"), iStartRow, icol)
                icol += 1

                vArray.SetValue(dr_.Item("zaehler_nr"), iStartRow, icol)
                icol += 1

                vArray.SetValue(dr_.Item("jahr"), iStartRow, icol)
                icol += 1

                ' gmeh and gmko are written under the Verbrauch and Kosten headers respectively.
                vArray.SetValue(dr_.Item("gmeh"), iStartRow, icol)
                icol += 1

                vArray.SetValue(dr_.Item("gmko"), iStartRow, icol)
                icol += 1

                vArray.SetValue(dr_.Item("versorgername"), iStartRow, icol)
                icol += 1

                Dim d_von As Date = FMCommon.FromX14Date(dr_.Item("zeit_von") & "0000")
                vArray.SetValue(d_von, iStartRow, icol)
                icol += 1

                vArray.SetValue(FMCommon.FromX14Date(dr_.Item("zeit_bis") & "0000"), iStartRow, icol)
                icol += 1

                iStartRow += 1
                icol = col
            Next


            ' Writing back the same range size used for reading keeps the array dimensions and the
            ' target range in step.
            objWorksheet_.Range("A1:Z" & dt_.Rows.Count + 10).Value2 = vArray

            'Format Datumsspalten 

            objWorksheet_.Columns("I:J").NumberFormat = "dd.mm.YYY"
            ' Columns are auto-fitted after the data is in place so widths reflect the written
            ' values.
            objWorksheet_.Columns("A:Z").EntireColumn.Autofit()
            MsgBox("Bericht erfolgreich.", MsgBoxStyle.Information)
        Catch ex As Exception
            LogHandler.ShowError(GetType(Standardreports), "Fehler im Bericht " & vbCrLf & ex.Message, ex)
        End Try
    End Sub

#End Region



End Class
