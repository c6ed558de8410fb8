' Two shared report routines turn a selection of EBB ids, EBB type ids and a year range into a
' spreadsheet. Both first build a comma-separated id list in the shared field m_ebbID, falling
' back to every row of t_em_ebb when nothing is selected. They then query the database through the
' passed data source. ReportZaehlerMassnahme fills a new Excel workbook over COM by writing one
' value array to a range, while ReportAuswertungAlleZaehlerAlleJahre hands a DataSet to the Excel
' export helper and opens the written file. Exceptions are shown through LogHandler and do not
' reach the caller.
Imports System.Data.SqlClient
Imports TORTERIO
Imports TORTERIO.BLL.Excel
Imports TORTERIO.BLL.Report
Imports TORTERIO.BLL.Report.Excel
Imports TORTERIO.PlugIn
Imports TORTERIO.Win.UserControls
Imports TORTERIO.XMLStructure

Partial Public Class Standardreports

    ''' <summary>
    ''' Report: Zählermaßnahmen
    ''' </summary>

    Public Shared Sub ReportZaehlerMassnahme(ByVal m_ds As TORTERIODataSource, ByVal t_ebbTypIDs As Dictionary(Of Integer, String), ByVal t_ebbids As Dictionary(Of Integer, String), ByVal startjahr As Integer, ByVal Endjahr As Integer)
        ' Lists measures per meter for the chosen EBBs between startjahr and Endjahr inclusive;
        ' both year bounds are concatenated straight into the SQL text.
        Try

            ' m_ebbID is shared state, so resetting it here keeps ids from an earlier report run
            ' out of this query.
            m_ebbID = ""
            Dim str_ebbTypIDs As String = ""
            If t_ebbids.Count > 0 Then

                ' Integer keys are converted to strings and each is followed by a comma, so keys 3
                ' and 7 give "3,7,", which is trimmed further down.
                For Each ebbid As String In t_ebbids.Keys
                    m_ebbID += ebbid & ","
                Next
            End If

            ' The type id keys are joined the same way and, when any exist, passed to SetEbbID
            ' once the trailing comma is cut.
            For Each _ebbTyIDs As String In t_ebbTypIDs.Keys
                str_ebbTypIDs += _ebbTyIDs & ","
            Next

            If str_ebbTypIDs <> String.Empty Then
                str_ebbTypIDs = str_ebbTypIDs.TrimEnd(CType(",", Char))
            End If

            If str_ebbTypIDs <> String.Empty Then
                SetEbbID(m_ds, str_ebbTypIDs)
            End If

            ' With no EBB ids at this point, the report falls back to every ebb_id in t_em_ebb
            ' instead of showing nothing.
            If m_ebbID = String.Empty Then

                ' frage alle ebbIDs ab
                Dim dt As DataTable = m_ds.RunQuery("select ebb_id from t_em_ebb")
                For Each row As DataRow In dt.Rows
                    m_ebbID &= row("ebb_id") & ","
                Next

            End If

            ' Removes the trailing comma so the list fits into the SQL IN clause.
            If Not m_ebbID Is Nothing Then
                m_ebbID = m_ebbID.TrimEnd(",")
            End If

            ' Guards against an empty list, which would leave an empty IN () in the query below.
            If m_ebbID = String.Empty Then
                MsgBox("Kein EBB ausgewählt.", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            ' Excel is started late-bound through COM and shown to the user; the first worksheet
            ' of a new workbook receives the report.
            Dim xApp = CreateObject("Excel.Application")
            xApp.Visible = True
            xApp.Workbooks.Add()
            Dim xWsheet = xApp.Worksheets(1)
            xWsheet.Select()
            Dim xdArray = xWsheet.Range("A1")

            Dim strSQL As String = ""
            ' Meters are joined to their EBB, to the measures booked for that same EBB and meter,
            ' and to the property and object of the EBB; rows are sorted by year,
            ' Wirtschaftskoerper and meter name.
            strSQL &= "select " & vbNewLine
            strSQL &= vbTab & "zae.ZAEHLER_NR, zae.ZAEHLER_NAME,zae.Zaehlpunkt," & vbNewLine
            strSQL &= "lieg.Wirtschaftskoerper,obj.BEZ,mass.Jahr,mass.Kategorie,mass.Massnahme,mass.Einsparpotential,mass.DatumDurchfuehrung,mass.DatumDurchfuehrungEnde,mass.Investitionskosten,mass.Anmerkung" & vbNewLine
            strSQL &= vbTab & "from T_EM_ZAEHLER zae" & vbNewLine
            strSQL &= vbTab & "left join T_EM_EBB ebb on  zae.ebb_id =  ebb.EBB_ID" & vbNewLine
            strSQL &= vbTab & "left join T_EM_MASSNAHMEN_LIEGENSCHAFT mass on mass.EBBID = ebb.EBB_ID  and mass.ZaehlerID = zae.ZAEHLER_ID" & vbNewLine
            strSQL &= vbTab & "left join T_LIEGENSCHAFT lieg on lieg.LIEGID = ebb.LIEGID" & vbNewLine
            strSQL &= vbTab & "left join T_OBJEKT obj on obj.LIEGID = lieg.LIEGID  and obj.OBJID = ebb.ObjID" & vbNewLine
            strSQL &= " where jahr>=" & startjahr & " and jahr <= " & Endjahr & vbNewLine
            strSQL &= " and zae.EBB_ID in (" & m_ebbID.TrimEnd(",") & ") " & vbNewLine
            strSQL &= " order by jahr,wirtschaftskoerper,zae.zaehler_name" & vbNewLine

            Dim dt1 As DataTable = m_ds.RunQuery(strSQL)

            ' Value2 of a multi-cell range is a 1-based two-dimensional array. The second read
            ' replaces the first with a block sized to the result plus ten spare rows: for 5
            ' result rows this is A1:O15, a 15 by 15 array with headers in row 1 and data in rows
            ' 2 to 6.
            Dim xValues As Array = xWsheet.UsedRange.Value2
            xValues = xWsheet.Range("A1:O" & dt1.Rows.Count + 10).Value2
            ' Header order differs from the SELECT order and must stay aligned with the column
            ' indexes used in the loop below.
            xValues(1, 1) = "Wirtschaftskörper"
            xValues(1, 2) = "Objekt"
            xValues(1, 3) = "Jahr"
            xValues(1, 4) = "Zählernr."
            xValues(1, 5) = "Zählername"
            xValues(1, 6) = "Zählpunkt"
            xValues(1, 7) = "Kategorie"
            xValues(1, 8) = "Maßnahme"
            xValues(1, 9) = "Einsparungspotential"
            xValues(1, 10) = "Beginn der Durchführung"
            xValues(1, 11) = "Ende der Durchführung"
            xValues(1, 12) = "Invstitionskosten"
            xValues(1, 13) = "Anmerkung"

            Dim iReport As Integer = 2
            Dim col As Integer = 1
            ' iReport starts at 2 because row 1 holds the headers; array columns 14 and 15 stay
            ' empty.
            For Each row1 As DataRow In dt1.Rows
                xValues(iReport, 1) = row1("wirtschaftskoerper")
                xValues(iReport, 2) = row1("bez")
                xValues(iReport, 3) = row1("jahr")
                xValues(iReport, 4) = row1("zaehler_nr")
                xValues(iReport, 5) = row1("zaehler_name")
                xValues(iReport, 6) = row1("zaehlpunkt")
                xValues(iReport, 7) = row1("kategorie")
                xValues(iReport, 8) = row1("massnahme")
                xValues(iReport, 9) = row1("Einsparpotential")
                xValues(iReport, 10) = row1("DatumDurchfuehrung")
                xValues(iReport, 11) = row1("DatumDurchfuehrungEnde")
                xValues(iReport, 12) = row1("Investitionskosten")
                xValues(iReport, 13) = row1("Anmerkung")
                iReport = iReport + 1
            Next

            ' The whole array goes back to the sheet in a single assignment instead of one COM
            ' call per cell.
            xWsheet.Range("A1:O" & dt1.Rows.Count + 10).Value2 = xValues
            xWsheet.Columns("A:O").EntireColumn.Autofit()
            ' Bolds the header row; the range reaches beyond column M, which holds the last
            ' header.
            With xWsheet.Range("A1:Z1")
                .Select()
                .Font.Bold = True
            End With

            xWsheet.Range("A1").Select()
            MsgBox("Der Bericht wurde erfolgreich ausgeführt.", MsgBoxStyle.Information)


        Catch ex As Exception
            ' Failures such as Excel not starting or a query error are shown through LogHandler
            ' with the message prefixed.
            LogHandler.ShowError(GetType(Standardreports), "Fehler im Bericht " & vbNewLine & ex.Message, ex)

        End Try

    End Sub


    Public Shared Sub ReportAuswertungAlleZaehlerAlleJahre(ByVal m_ds As TORTERIODataSource, ByVal t_ebbTypIDs As Dictionary(Of Integer, String), ByVal t_ebbids As Dictionary(Of Integer, String), ByVal startjahr As Integer, ByVal Endjahr As Integer)
        ' Exports consumption rows from Q_SU_VB per EBB, meter, year and energy type, using the
        ' same id selection steps as ReportZaehlerMassnahme.
        Try

            m_ebbID = ""
            Dim str_ebbTypIDs As String = ""
            If t_ebbids.Count > 0 Then

                For Each ebbid As String In t_ebbids.Keys
                    m_ebbID += ebbid & ","
                Next
            End If

            For Each _ebbTyIDs As String In t_ebbTypIDs.Keys
                str_ebbTypIDs += _ebbTyIDs & ","
            Next

            If str_ebbTypIDs <> String.Empty Then
                str_ebbTypIDs = str_ebbTypIDs.TrimEnd(CType(",", Char))
            End If

            If str_ebbTypIDs <> String.Empty Then
                SetEbbID(m_ds, str_ebbTypIDs)
            End If

            If m_ebbID = String.Empty Then

                ' frage alle ebbIDs ab
                Dim dt As DataTable = m_ds.RunQuery("select ebb_id from t_em_ebb")
                For Each row As DataRow In dt.Rows
                    m_ebbID &= row("ebb_id") & ","
                Next

            End If

            If Not m_ebbID Is Nothing Then
                m_ebbID = m_ebbID.TrimEnd(",")
            End If

            If m_ebbID = String.Empty Then
                MsgBox("Kein EBB ausgewählt.", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            Dim strsql As String = ""
            strsql &= "select" & vbNewLine
            ' The quoted aliases become the DataTable column names and, with WriteHeaders set, the
            ' header row of the export.
            strsql &= "ebb.ebb_id as 'EBB_ID'," & vbNewLine
            strsql &= "ebb.BEZEICHNUNG as 'Bezeichnung', " & vbNewLine
            strsql &= "z.ZAEHLER_NR as 'ZählerNr.', " & vbNewLine
            strsql &= "z.ZAEHLER_NAME as 'Zähler', " & vbNewLine
            strsql &= "ekz.EN_ART as 'Energieart', " & vbNewLine
            strsql &= "ekz.JAHR as 'Jahr', " & vbNewLine
            strsql &= "ekz.GMKONETTO," & vbNewLine
            strsql &= "ekz.GMKO, " & vbNewLine
            strsql &= "ekz.GMEH " & vbNewLine
            strsql &= "from Q_SU_VB ekz" & vbNewLine
            strsql &= "left join T_EM_EBB ebb on ekz.EBB_ID = ebb.EBB_ID" & vbNewLine
            strsql &= "left join T_EM_ZAEHLER z on ekz.ZAEHLER_ID = z.ZAEHLER_ID" & vbNewLine
            strsql &= "where " & " ebb.ebb_id in ( " & m_ebbID.TrimEnd(",") & ") and jahr>=" & startjahr & " and jahr <= " & Endjahr & vbNewLine
            strsql &= "order by ebb.BEZEICHNUNG, z.ZAEHLER_NR, ekz.JAHR, ekz.EN_ART" & vbNewLine

            Dim dtdata As DataTable = m_ds.RunQuery(strsql)
            dtdata.TableName = "Zählerdaten"

            ' The DataSet carries just this one table into Excel.WriteExcel.
            Dim ds As New DataSet()
            ds.Tables.Add(dtdata)

            ' No template is given; headers and data start at A1, rows below the data are not
            ' preserved, and the header row gets a filter and bold font.
            Dim excelConfigVerbraueche As New ExcelReportConfig("ExcelExport") With {
                    .TemplatePath = "",
                    .WriteHeaders = True,
                    .DataStartCell = "A1",
                    .DataTableColumnCheckStartCell = "A1",
                    .PreserveRowsBelowData = False,
                    .FilterHeaderActive = True,
                    .BoldHeader = True
                }

            Excel.WriteExcel(m_ds, ds, excelConfigVerbraueche, False)
            ' Opens the file at OutPutPath with its associated program once WriteExcel has
            ' returned.
            System.Diagnostics.Process.Start(excelConfigVerbraueche.OutPutPath)
            MsgBox("Der Bericht wurde erfolgreich ausgeführt.", MsgBoxStyle.Information)
        Catch ex As Exception
            LogHandler.ShowError(GetType(Standardreports), "Fehler im Bericht " & vbNewLine & ex.Message, ex)

        End Try

    End Sub

End Class
