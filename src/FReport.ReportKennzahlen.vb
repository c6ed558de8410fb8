' Builds an Excel report of consumption and cost key figures from a DataTable by driving Excel
' through late-bound COM calls. Each sheet's cells are read once into a 1-based array from the
' fixed range A1:AG1000, filled in memory, and written back in a single assignment, which keeps
' COM round trips low. Per-group running sums are flushed as a totals row whenever the year or
' group changes. After the loop, two more pivot sheets (building by year) are filled from
' T_EM_TEMP rows for the current session id. Any exception ends the export with a message box.
Imports System.ComponentModel.Container
Imports TORTERIONet.LROO.Secure
Imports TORTERIONet.LROO.ObjektCommon
Imports TORTERIONet.LROO.XMLStrukturdatei
Imports TORTERIONet.Common.Structures
Imports TORTERIONet.LROO.Common
Imports TORTERIONet.LROO.AddInSchnittstelle
Imports TORTERIONet.LROO.ObjektDatei
Imports TORTERIONet.LROO.GuiTools
Imports TORTERIONet.LROO.Steuerdaten

Imports TORTERIONet.LROO.Oracle

Partial Public Class FReport
    Inherits System.Windows.Forms.Form

#Region " TORTERIO "

    ''' <summary>
    ''' Writes one sheet per year and opens a new Excel instance per building group, then adds the
    ''' HGT and M2 comparison sheets to the last workbook. The rows of dt must stay grouped by
    ''' typgruppe and then jahr, because a new sheet starts only when jahr or typgruppe differs from the previous
    ''' row.
    ''' </summary>
    Private Sub ExcelExportReportKennzahlen(ByVal dt As DataTable, ByVal tVersorgerIDs As String)
        ' Declared without a type, so every Excel call below is late-bound and needs Option Strict
        ' Off.
        Dim xlApp
        Try
            xlApp = CreateObject("Excel.Application")
            ' The instance is made visible and left open for the user; the method never saves,
            ' closes or quits it.
            xlApp.Visible = True

            xlApp.Workbooks.Add()
            Dim xlWorkBook = xlApp.Workbooks(1)
            Dim xlWorkSheet = xlApp.Worksheets(1)
            Dim curRng = xlWorkSheet.Range("A1")
            Dim xlData As System.Array = xlWorkSheet.UsedRange.Value2
            ' The UsedRange read above is replaced at once; the fixed range gives a 1000 x 33
            ' array, so any write past row 1000 or column 33 throws and ends the export through
            ' the Catch.
            xlData = xlWorkSheet.Range("A1:AG1000").Value2

            Dim dtVersorger As New DataTable
            If tVersorgerIDs <> String.Empty Then
                ' Trailing commas are stripped so the comma-separated id list fits directly inside
                ' the IN clause.
                tVersorgerIDs = tVersorgerIDs.TrimEnd(",")
                Dim tVersSql As String = "select name,GasHeizwertVerbrauchsAnpassungsfaktor from t_em_versorger where versorger_id in (" & tVersorgerIDs & ")"
                dtVersorger = m_datasource.RunQuery(tVersSql)
            End If

            ' Row 4 is the first data row of every sheet; rows above it are left for the heading.
            Dim row As Integer = 4
            Dim col As Integer = 1
            ' OldRow is the next row to write on the current sheet, so OldRow = row means the
            ' sheet has no data yet and still needs its heading.
            Dim OldRow As Integer = row
            Dim OldCol As Integer = col
            Dim OldJahr As Integer = 0
            Dim OldGruppenBezeichnung As String = ""
            Dim tSumMEW As Double = 0
            Dim tSumMEE As Double = 0
            Dim tSumMEZ As Double = 0
            Dim tSumM2 As Double = 0
            Dim tSumM2xHgt As Double = 0
            Dim tSumVerbrCorrHgt As Double = 0
            For Each dr As DataRow In dt.Rows
                OldCol = col
                ' On the first row OldJahr is 0, so this branch is entered but the inner test
                ' skips the flush and sheet switch.
                If OldJahr <> dr("jahr") OrElse dr("typgruppe").ToString <> OldGruppenBezeichnung Then
                    If OldJahr <> 0 Then
                        'Datenversatz ausgleichen bei Umbruch
                        xlData(OldRow + 1, OldCol + 18) = FormatNumber(tSumM2, 0)
                        xlData(OldRow + 1, OldCol + 19) = FormatNumber(tSumVerbrCorrHgt, 0)
                        xlData(OldRow + 1, OldCol + 20) = FormatNumber(tSumM2xHgt, 0)
                        xlData(OldRow + 1, OldCol + 24) = FormatNumber(tSumMEW, 0)
                        xlData(OldRow + 1, OldCol + 25) = FormatNumber(tSumMEE, 0)
                        xlData(OldRow + 1, OldCol + 26) = FormatNumber(tSumMEZ, 0)

                        xlData(OldRow + 1, OldCol + 2) = FormatNumber(tSumMEW / tSumM2, 0)
                        xlData(OldRow + 1, OldCol + 5) = FormatNumber(tSumMEE / tSumM2, 0)
                        xlData(OldRow + 1, OldCol + 6) = FormatNumber(tSumMEZ / tSumM2, 0)

                        ' Consumption per m² times degree days is scaled by 1000; 150000 over
                        ' 3000000 gives 0.05, shown as 50.
                        xlData(OldRow + 1, OldCol + 7) = FormatNumber(tSumMEW / tSumM2xHgt * 1000, 0)
                        xlData(OldRow + 1, OldCol + 10) = FormatNumber(tSumMEE / tSumM2xHgt * 1000, 0)
                        xlData(OldRow + 1, OldCol + 11) = FormatNumber(tSumMEZ / tSumM2xHgt * 1000, 0)

                        'Bei Leerzeilen keine Versorgerliste anhängen
                        'Erst ab 2005 jährlich wechselnde Pläne vorgesehen
                        If dtVersorger.Rows.Count > 0 AndAlso OldJahr < 2005 Then
                            ' The supplier list starts two rows below the totals, with the factor
                            ' in column A and the name in column B, one row per supplier.
                            xlData(OldRow + 3, 2) = "Versorgername"
                            xlData(OldRow + 3, 1) = "GasHeizwertVerbrauchsAnpassungsfaktor"
                            For Each drVers As DataRow In dtVersorger.Rows
                                xlData(OldRow + 4, 2) = drVers("name")
                                xlData(OldRow + 4, 1) = drVers("GasHeizwertVerbrauchsAnpassungsfaktor")
                                OldRow += 1
                            Next
                        End If

                        ' The finished array is written back in one assignment before the sums are
                        ' reset for the next sheet.
                        xlWorkSheet.Range("A1:AG1000").Value2 = xlData

                        xlWorkSheet.Columns("A:AG").EntireColumn.AutoFit()
                        tSumMEW = 0
                        tSumMEE = 0
                        tSumMEZ = 0
                        tSumM2 = 0
                        tSumM2xHgt = 0
                        tSumVerbrCorrHgt = 0

                        xlData = Nothing

                        OldCol = col
                        ' Resetting OldRow to the first data row makes the heading block below run
                        ' on the new sheet.
                        OldRow = row
                        ' A new group always starts a new workbook, also within the same year.
                        If dr("typgruppe") <> OldGruppenBezeichnung Then
                            'Workbook wechseln und auf neuer Datei arbeiten
                            xlApp = CreateObject("Excel.Application")
                            xlApp.Visible = True
                            xlApp.Workbooks.Add()
                            xlWorkBook = xlApp.Workbooks(1)
                            xlWorkSheet = xlApp.Worksheets(1)
                            curRng = xlWorkSheet.Range("A1")
                            xlData = xlWorkSheet.UsedRange.Value2
                            xlData = xlWorkSheet.Range("A1:AG1000").Value2
                        Else
                            ' Same group with a new year adds a sheet to the current workbook
                            ' instead of opening a new Excel instance.
                            xlWorkSheet = xlWorkBook.Worksheets.Add
                            xlWorkSheet.Select()
                            xlData = xlWorkSheet.Range("A1:AG1000").Value2
                        End If
                    End If
                End If

                If OldRow = row Then
                    ' The array returned by Ueberschrift replaces xlData, so the heading cells
                    ' must be in place before any data row is written into it.
                    xlData = Ueberschrift(xlData, dr("jahr"))
                    BlattFormatieren(xlWorkSheet, curRng)
                    xlData(1, 2) = dr("jahr").ToString
                    ' The sheet is named after the last two digits of the year, e.g. 2004 gives
                    ' "04"; this needs a year string of at least four characters.
                    xlWorkSheet.Name = dr("jahr").ToString.Substring(2, 2)
                End If

                xlData(OldRow, OldCol) = dr("bez2").ToString
                ' Consumption per m²; with sme_w 150000 and sm2 1000 the cell shows 150.
                xlData(OldRow, OldCol + 2) = FormatNumber(dr("sme_w") / dr("sm2"), 0)
                ' The supplier-corrected figure is shown only for years before 2005, matching the
                ' supplier list written only for those years.
                If Not IsDBNull(dr("SME_W_Versorgerkor")) AndAlso dr("jahr") < 2005 Then
                    xlData(OldRow, OldCol + 3) = FormatNumber(dr("SME_W_Versorgerkor") / dr("sm2"), 0)
                End If
                If Not IsDBNull(dr("SME_W_VersorgerUNDHGTkor")) Then
                    xlData(OldRow, OldCol + 4) = FormatNumber(dr("SME_W_VersorgerUNDHGTkor") / dr("sm2"), 0)
                End If
                xlData(OldRow, OldCol + 5) = FormatNumber(dr("sme_e") / dr("sm2"), 0)
                xlData(OldRow, OldCol + 6) = FormatNumber((dr("sme_e") + dr("sme_w")) / dr("sm2"), 0)

                xlData(OldRow, OldCol + 7) = FormatNumber(dr("sme_w") / dr("sm2xhgt") * 1000, 0)
                If Not IsDBNull(dr("SME_W_Versorgerkor")) AndAlso dr("jahr") < 2005 Then
                    xlData(OldRow, OldCol + 8) = FormatNumber(dr("SME_W_Versorgerkor") / dr("sm2xhgt") * 1000, 0)
                End If
                If Not IsDBNull(dr("SME_W_VersorgerUNDHGTkor")) Then
                    xlData(OldRow, OldCol + 9) = FormatNumber(dr("SME_W_VersorgerUNDHGTkor") / dr("sm2xhgt") * 1000, 0)
                End If
                xlData(OldRow, OldCol + 10) = FormatNumber(dr("sme_e") / dr("sm2xhgt") * 1000, 0)
                xlData(OldRow, OldCol + 11) = FormatNumber((dr("sme_w") + dr("sme_e")) / dr("sm2xhgt") * 1000, 0)

                ' Costs keep two decimals, while consumption figures are rounded to whole units.
                xlData(OldRow, OldCol + 12) = FormatNumber(dr("sko_w") / dr("sm2"), 2)
                xlData(OldRow, OldCol + 13) = FormatNumber(dr("sko_e") / dr("sm2"), 2)
                xlData(OldRow, OldCol + 14) = FormatNumber((dr("sko_w") + dr("sko_e")) / dr("sm2"), 2)

                xlData(OldRow, OldCol + 15) = FormatNumber(dr("sko_w") / dr("sm2xhgt") * 1000, 2)
                xlData(OldRow, OldCol + 16) = FormatNumber(dr("sko_e") / dr("sm2xhgt") * 1000, 2)
                xlData(OldRow, OldCol + 17) = FormatNumber((dr("sko_w") + dr("sko_e")) / dr("sm2xhgt") * 1000, 2)

                xlData(OldRow, OldCol + 18) = FormatNumber(dr("sm2"), 0)
                ' Area-weighted degree days of this row, the same ratio that the totals row
                ' derives from the running sums.
                xlData(OldRow, OldCol + 19) = FormatNumber(dr("sm2xhgt") / dr("sm2"), 0)
                xlData(OldRow, OldCol + 20) = FormatNumber(dr("sm2xhgt"), 0)

                xlData(OldRow, OldCol + 21) = FormatNumber(dr("sko_w"), 0)
                xlData(OldRow, OldCol + 22) = FormatNumber(dr("sko_e"), 0)
                xlData(OldRow, OldCol + 23) = FormatNumber(dr("sko_e") + dr("sko_w"), 0)

                xlData(OldRow, OldCol + 24) = FormatNumber(dr("sme_w"), 0)
                xlData(OldRow, OldCol + 25) = FormatNumber(dr("sme_e"), 0)
                xlData(OldRow, OldCol + 26) = FormatNumber(dr("sme_e") + dr("sme_w"), 0)

                If Not IsDBNull(dr("verbrauchhochgerechnetW")) Then
                    xlData(OldRow, OldCol + 28) = FormatNumber(dr("verbrauchhochgerechnetW"), 0)
                End If
                If Not IsDBNull(dr("verbrauchhochgerechnetE")) Then
                    xlData(OldRow, OldCol + 29) = FormatNumber(dr("verbrauchhochgerechnetE"), 0)
                End If

                If Not IsDBNull(dr("SME_W_VersorgerUNDHGTkor")) Then
                    ' The fixed text prefix makes the cell hold a string rather than a number.
                    xlData(OldRow, OldCol + 30) = "Abc" & FormatNumber(dr("SME_W_VersorgerUNDHGTkor"), 0)
                End If

                ' Each value is rounded to whole units before it is added, so the totals are sums
                ' of the displayed figures rather than of the raw values.
                tSumMEW = tSumMEW + FormatNumber(dr("sme_w"), 0)
                tSumMEE = tSumMEE + FormatNumber(dr("sme_E"), 0)
                tSumMEZ = tSumMEZ + FormatNumber(dr("sme_w"), 0) + FormatNumber(dr("sme_e"), 0)
                tSumM2 = tSumM2 + FormatNumber(dr("sm2"), 0)
                tSumM2xHgt = tSumM2xHgt + FormatNumber(dr("sm2xhgt"), 0)
                ' This keeps the area-weighted degree days of the buildings so far. For
                ' example, 1000 m² at 3000 and 500 m² at 3200 give 3067.
                tSumVerbrCorrHgt = tSumM2xHgt / tSumM2

                OldRow = OldRow + 1
                OldJahr = dr("jahr")
                OldGruppenBezeichnung = dr("typgruppe").ToString
            Next

            'Datenversatz ausgleichen bei Umbruch
            xlData(OldRow + 1, OldCol + 18) = FormatNumber(tSumM2, 0)
            xlData(OldRow + 1, OldCol + 19) = FormatNumber(tSumVerbrCorrHgt, 0)
            xlData(OldRow + 1, OldCol + 20) = FormatNumber(tSumM2xHgt, 0)
            xlData(OldRow + 1, OldCol + 24) = FormatNumber(tSumMEW, 0)
            xlData(OldRow + 1, OldCol + 25) = FormatNumber(tSumMEE, 0)
            xlData(OldRow + 1, OldCol + 26) = FormatNumber(tSumMEZ, 0)

            xlData(OldRow + 1, OldCol + 2) = FormatNumber(tSumMEW / tSumM2, 0)
            xlData(OldRow + 1, OldCol + 5) = FormatNumber(tSumMEE / tSumM2, 0)
            xlData(OldRow + 1, OldCol + 6) = FormatNumber(tSumMEZ / tSumM2, 0)

            xlData(OldRow + 1, OldCol + 7) = FormatNumber(tSumMEW / tSumM2xHgt * 1000, 0)
            xlData(OldRow + 1, OldCol + 10) = FormatNumber(tSumMEE / tSumM2xHgt * 1000, 0)
            xlData(OldRow + 1, OldCol + 11) = FormatNumber(tSumMEZ / tSumM2xHgt * 1000, 0)

            xlWorkSheet.Range("A1:AG1000").Value2 = xlData

            xlWorkSheet.Columns("A:AG").EntireColumn.AutoFit()
            ' The HGT and M2 sheets go into whichever workbook was opened last, i.e. the one of
            ' the last group.
            xlWorkSheet = xlWorkBook.Worksheets.Add
            xlWorkSheet.Select()


            '########################################################################################################
            'HGT

            Dim xlJahresData As System.Array = xlWorkSheet.UsedRange.Value2
            ' The year pivot uses A1:Z100 (100 rows, 26 columns), so there is room for at most 97
            ' buildings and 25 years.
            xlJahresData = xlWorkSheet.Range("A1:Z100").Value2
            Dim xlM2Data As System.Array = xlWorkSheet.UsedRange.Value2
            xlM2Data = xlWorkSheet.Range("A1:Z1000").Value2

            Dim RowKopf As Integer = 3
            Dim ColKopf As Integer = 2

            xlJahresData(1, ColKopf - 1) = "Gebäude"
            xlJahresData(1, ColKopf) = "Heizgradtageveränderung"

            Dim tSQL As String = _
            " SELECT  distinct T_EM_TEMP.BEZ2 " & _
            "FROM T_EM_TEMP where T_EM_TEMP.SESSION_ID=" & m_UId & "  " & _
            "ORDER By T_EM_TEMP.BEZ2"

            ' dt is reused for the building list; the input rows are not needed any more.
            dt = m_datasource.RunQuery(tSQL)
            'Kopfzeile Gebäude
            Dim i As Integer = RowKopf
            ' Maps each building name to its row starting at 3; Add throws on a repeated name,
            ' which the distinct query avoids.
            Dim XlsRowPosi As New Dictionary(Of String, Integer)
            For Each dr As DataRow In dt.Rows
                xlJahresData(i, 1) = dr("bez2").ToString
                xlM2Data(i, 1) = dr("bez2").ToString
                XlsRowPosi.Add(dr("bez2").ToString, i)
                i += 1
            Next
            Dim OldColKopf As Integer = ColKopf
            'Bezeichnungen der Jahreszahlen
            Dim XlsColPosi As New Dictionary(Of Integer, Integer)
            Dim tSQL2 As String = _
                      "select distinct jahr from t_em_temp where t_em_temp.session_id=" & m_UId & " order by t_em_temp.jahr"

            Dim dt2 As DataTable = m_datasource.RunQuery(tSQL2)
            For Each dr2 As DataRow In dt2.Rows
                xlJahresData(2, ColKopf) = dr2("jahr")
                xlM2Data(2, ColKopf) = dr2("jahr")
                XlsColPosi.Add(dr2("jahr"), ColKopf)
                ColKopf += 1
            Next


            ' Area and area times degree days are summed per group, building and year; the session
            ' filter sits in HAVING, so grouping also includes session_id.
            Dim tSQL3 As String = _
                      " SELECT  T_EM_TEMP.TYPGRUPPE, " & _
                      "T_EM_TEMP.BEZ2, " & _
                      "Sum(T_EM_TEMP.M2) AS SM2, " & _
                      "Sum(T_EM_TEMP.m2xHGT) AS SM2XHGT,jahr" & _
                      vbTab & "FROM T_EM_TEMP " & _
                      "GROUP BY T_EM_TEMP.TYPGRUPPE, " & _
                      "T_EM_TEMP.BEZ2, " & _
                      "T_EM_TEMP.JAHR,session_id,jahr"

            tSQL3 += " HAVING T_EM_TEMP.SESSION_ID=" & m_UId & "  " & _
                     "ORDER BY  T_EM_TEMP.TYPGRUPPE,t_em_temp.jahr,T_EM_TEMP.BEZ2 "

            dt = m_datasource.RunQuery(tSQL3)

            For Each dr As DataRow In dt.Rows
                ' A building or year missing from the two maps throws KeyNotFoundException; when a
                ' building appears in several groups for one year, the row of the last group in
                ' sort order overwrites the earlier ones.
                xlJahresData(XlsRowPosi(dr("bez2")), XlsColPosi(dr("jahr"))) = FormatNumber(dr("SM2XHGT") / dr("sm2"), 0)
                xlM2Data(XlsRowPosi(dr("bez2")), XlsColPosi(dr("jahr"))) = FormatNumber(dr("sm2"), 0)
            Next

            xlWorkSheet.Range("A1:Z100").Value2 = xlJahresData
            xlWorkSheet.Name = "HGT"
            xlWorkSheet.Columns("A:AD").EntireColumn.AutoFit()


            Dim miRng = xlWorkSheet.Range("A1")
            ' Indexing a range with (row, column) is relative to A1, so this spans row 2 from
            ' column A to the last year column.
            Dim miRngStartX = miRng(RowKopf - 1, 1)
            Dim miRngEndX = miRng(RowKopf - 1, ColKopf - 1)
            miRng = xlWorkSheet.Range(miRngStartX, miRngEndX)
            UmrahmungLORU(xlWorkSheet, miRng, False, False, False, True, 2, True)


            miRng = xlWorkSheet.Range("A1")
            ' The title cell in row 1 is merged across all year columns; -4108 is Excel's centre
            ' alignment.
            miRngStartX = miRng(1, OldColKopf)
            miRngEndX = miRng(1, ColKopf - 1)
            miRng = xlWorkSheet.Range(miRngStartX, miRngEndX)
            miRng.MergeCells = True
            miRng.HorizontalAlignment = -4108


            ' The M2 sheet reuses the building rows and year columns already placed in xlM2Data,
            ' so both sheets have the same layout.
            xlWorkSheet = xlWorkBook.Worksheets.Add
            xlWorkSheet.Select()
            xlM2Data(1, OldColKopf - 1) = "Gebäude"
            xlM2Data(1, OldColKopf) = "M2- veränderung"

            xlWorkSheet.Range("A1:Z100").Value2 = xlM2Data
            xlWorkSheet.Name = "M2"
            xlWorkSheet.Columns("A:AD").EntireColumn.AutoFit()

            'Kopfzeilenherstellung
            miRng = xlWorkSheet.Range("A1")
            ' The same header framing and title merge as on the HGT sheet are repeated here for
            ' the M2 sheet.
            miRngStartX = miRng(RowKopf - 1, 1)
            miRngEndX = miRng(RowKopf - 1, ColKopf - 1)
            miRng = xlWorkSheet.Range(miRngStartX, miRngEndX)
            UmrahmungLORU(xlWorkSheet, miRng, False, False, False, True, 2, True)


            miRng = xlWorkSheet.Range("A1")
            miRngStartX = miRng(1, OldColKopf)
            miRngEndX = miRng(1, ColKopf - 1)
            miRng = xlWorkSheet.Range(miRngStartX, miRngEndX)
            miRng.MergeCells = True
            miRng.HorizontalAlignment = -4108


        Catch exp As Exception
            ' Excel instances opened before the failure stay open and visible with whatever was
            ' written so far.
            MsgBox("Fehler beim ExcelExport. " & exp.Message, MsgBoxStyle.Information)
        End Try

    End Sub

#End Region

End Class
