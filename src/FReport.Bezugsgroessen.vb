' Maintains and inspects reference-quantity data for EBB records through a TORTERIODataSource.
' RueckschreibenDerEbbIDS resets many fixed EBB labels by calling WriteToDbBez once per ID. The
' button handler lists repeated assignment dates for bezgr_id 1 in a new Excel sheet.
' AbfrageBezugsgroesse returns the quantity for an EBB, year and reference-quantity ID, using the
' latest earlier year when no row matches the year.
Imports GarlaRen.PlugInSkeleton
Imports TORTERIO.Secure.Interface
Imports TORTERIO.EnergieManagement
Imports TORTERIO.TORTERIOStatistics
Imports TORTERIO.XMLStructure
Imports TORTERIO.XMLStructure.EasyReportXML
Imports TORTERIO.XMLStructure.TORTERIOReportSetup
Imports TORTERIO.RKVView
Imports TORTERIO.RKVView.DBHelper
Imports TORTERIO.EasyReportLib
Imports TORTERIO
Imports TORTERIO.TORTERIOEnergy
Imports System.Data.SqlClient
Imports TORTERIO.EasyReportLib.EnterpriseClasses
Imports TORTERIO.Drawing
Imports System.Drawing.Drawing2D

Partial Public Class FReport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Overwrites the bezeichnung of each listed ebb_id with "Liegenschaft " followed by that same
    ''' ID. The calls run in the written order, and each one is a separate update.
    ''' </summary>
    Public Shared Sub RueckschreibenDerEbbIDS(ByVal ds As TORTERIODataSource)


        ' WriteToDbBez catches its own errors, so one failed update does not stop the later calls.
        Try



        WriteToDbBez(ds, "Liegenschaft 507", 507)
        WriteToDbBez(ds, "Liegenschaft 13", 13)
        WriteToDbBez(ds, "Liegenschaft 402", 402)
        WriteToDbBez(ds, "Liegenschaft 403", 403)
        WriteToDbBez(ds, "Liegenschaft 337", 337)
        WriteToDbBez(ds, "Liegenschaft 340", 340)
        WriteToDbBez(ds, "Liegenschaft 663", 663)
        WriteToDbBez(ds, "Liegenschaft 339", 339)
        WriteToDbBez(ds, "Liegenschaft 345", 345)
        WriteToDbBez(ds, "Liegenschaft 343", 343)
        WriteToDbBez(ds, "Liegenschaft 348", 348)
        WriteToDbBez(ds, "Liegenschaft 347", 347)
        WriteToDbBez(ds, "Liegenschaft 351", 351)
        WriteToDbBez(ds, "Liegenschaft 350", 350)
        WriteToDbBez(ds, "Liegenschaft 354", 354)
        WriteToDbBez(ds, "Liegenschaft 353", 353)
            WriteToDbBez(ds, "Liegenschaft 360", 360)
            WriteToDbBez(ds, "Liegenschaft 357", 357)
            WriteToDbBez(ds, "Liegenschaft 361", 361)
            WriteToDbBez(ds, "Liegenschaft 356", 356)
            WriteToDbBez(ds, "Liegenschaft 363", 363)
            WriteToDbBez(ds, "Liegenschaft 366", 366)
        WriteToDbBez(ds, "Liegenschaft 365", 365)
        WriteToDbBez(ds, "Liegenschaft 376", 376)
        WriteToDbBez(ds, "Liegenschaft 742", 742)
        WriteToDbBez(ds, "Liegenschaft 369", 369)
            WriteToDbBez(ds, "Liegenschaft 368", 368)
            WriteToDbBez(ds, "Liegenschaft 370", 370)
        WriteToDbBez(ds, "Liegenschaft 371", 371)
        WriteToDbBez(ds, "Liegenschaft 372", 372)
            WriteToDbBez(ds, "Liegenschaft 769", 769)
            WriteToDbBez(ds, "Liegenschaft 374", 374)
        WriteToDbBez(ds, "Liegenschaft 734", 734)
        WriteToDbBez(ds, "Liegenschaft 736", 736)
        WriteToDbBez(ds, "Liegenschaft 779", 779)
        WriteToDbBez(ds, "Liegenschaft 639", 639)
        WriteToDbBez(ds, "Liegenschaft 449", 449)
        WriteToDbBez(ds, "Liegenschaft 450", 450)
        WriteToDbBez(ds, "Liegenschaft 448", 448)
            WriteToDbBez(ds, "Liegenschaft 454", 454)
            WriteToDbBez(ds, "Liegenschaft 455", 455)
            WriteToDbBez(ds, "Liegenschaft 476", 476)
            WriteToDbBez(ds, "Liegenschaft 466", 466)
            WriteToDbBez(ds, "Liegenschaft 468", 468)
            WriteToDbBez(ds, "Liegenschaft 580", 580)
        WriteToDbBez(ds, "Liegenschaft 488", 488)
        WriteToDbBez(ds, "Liegenschaft 489", 489)
            WriteToDbBez(ds, "Liegenschaft 589", 589)
            WriteToDbBez(ds, "Liegenschaft 498", 498)
            WriteToDbBez(ds, "Liegenschaft 651", 651)
            WriteToDbBez(ds, "Liegenschaft 652", 652)
            WriteToDbBez(ds, "Liegenschaft 484", 484)
            WriteToDbBez(ds, "Liegenschaft 661", 661)
        WriteToDbBez(ds, "Liegenschaft 646", 646)
        WriteToDbBez(ds, "Liegenschaft 647", 647)
        WriteToDbBez(ds, "Liegenschaft 521", 521)
        WriteToDbBez(ds, "Liegenschaft 313", 313)
        WriteToDbBez(ds, "Liegenschaft 773", 773)
        WriteToDbBez(ds, "Liegenschaft 523", 523)
        WriteToDbBez(ds, "Liegenschaft 210", 210)
        WriteToDbBez(ds, "Liegenschaft 558", 558)
        WriteToDbBez(ds, "Liegenschaft 559", 559)
        WriteToDbBez(ds, "Liegenschaft 221", 221)
        WriteToDbBez(ds, "Liegenschaft 764", 764)
        WriteToDbBez(ds, "Liegenschaft 525", 525)
            WriteToDbBez(ds, "Liegenschaft 526", 526)
            WriteToDbBez(ds, "Liegenschaft 528", 528)
        WriteToDbBez(ds, "Liegenschaft 561", 561)
        WriteToDbBez(ds, "Liegenschaft 530", 530)
            WriteToDbBez(ds, "Liegenschaft 532", 532)
            WriteToDbBez(ds, "Liegenschaft 785", 785)
            WriteToDbBez(ds, "Liegenschaft 249", 249)
            WriteToDbBez(ds, "Liegenschaft 533", 533)
            WriteToDbBez(ds, "Liegenschaft 535", 535)
            WriteToDbBez(ds, "Liegenschaft 434", 434)
            WriteToDbBez(ds, "Liegenschaft 551", 551)
            WriteToDbBez(ds, "Liegenschaft 536", 536)
            WriteToDbBez(ds, "Liegenschaft 269", 269)
        WriteToDbBez(ds, "Liegenschaft 537", 537)
        WriteToDbBez(ds, "Liegenschaft 538", 538)
            WriteToDbBez(ds, "Liegenschaft 784", 784)
            WriteToDbBez(ds, "Liegenschaft 276", 276)
            WriteToDbBez(ds, "Liegenschaft 541", 541)
            WriteToDbBez(ds, "Liegenschaft 542", 542)
            WriteToDbBez(ds, "Liegenschaft 438", 438)
        WriteToDbBez(ds, "Liegenschaft 543", 543)
        WriteToDbBez(ds, "Liegenschaft 534", 534)
        WriteToDbBez(ds, "Liegenschaft 562", 562)
            WriteToDbBez(ds, "Liegenschaft 285", 285)
            WriteToDbBez(ds, "Liegenschaft 547", 547)
        WriteToDbBez(ds, "Liegenschaft 301", 301)
        WriteToDbBez(ds, "Liegenschaft 549", 549)
        WriteToDbBez(ds, "Liegenschaft 552", 552)
        WriteToDbBez(ds, "Liegenschaft 554", 554)
        WriteToDbBez(ds, "Liegenschaft 305", 305)
            WriteToDbBez(ds, "Liegenschaft 555", 555)
            WriteToDbBez(ds, "Liegenschaft 560", 560)
            WriteToDbBez(ds, "Liegenschaft 317", 317)
        WriteToDbBez(ds, "Liegenschaft 689", 689)
        WriteToDbBez(ds, "Liegenschaft 767", 767)
        WriteToDbBez(ds, "Liegenschaft 768", 768)
        WriteToDbBez(ds, "Liegenschaft 814", 814)
        WriteToDbBez(ds, "Liegenschaft 818", 818)
        WriteToDbBez(ds, "Liegenschaft 20", 20)
        WriteToDbBez(ds, "Liegenschaft 21", 21)
        WriteToDbBez(ds, "Liegenschaft 22", 22)
        WriteToDbBez(ds, "Liegenschaft 32", 32)
        Catch ex As Exception

        End Try
    End Sub

    Public Shared Sub WriteToDbBez(ByVal ds As TORTERIODataSource, ByVal Bez As String, ByVal ebbid As Integer)
        Try
            ' Single quotes in Bez are doubled so that the text stays inside the SQL string
            ' literal.
            Dim sql As String = "update t_em_ebb set bezeichnung='" & Replace(Bez, "'", "''") & "' where ebb_id=" & ebbid
            ds.ExcecuteNonQuery(sql)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Looks for consecutive rows of one EBB with the same datumvon and lists each repeat in Excel.
    ''' Excel is started through late-bound COM, so calls on these Object variables are resolved at
    ''' run time.
    ''' </summary>
    Private Sub cmdBezugsgroessen_Click(sender As Object, e As EventArgs) Handles cmdBezugsgroessen.Click
        Try



        Dim excel = CreateObject("Excel.Application")
        excel.Visible = True
        excel.Workbooks.Add()
        Dim workBook As Object = excel.Workbooks(1)

        Dim workSheet As Object = excel.Worksheets(1)
        workSheet.Select()
        Dim acheck As Object
         acheck = workSheet.Range("A1")


            Dim ebbids As New List(Of Integer)
            Dim Datumvon As String = ""
            Dim Ebbidalt As Integer
            Dim mengealt As Double = 0
            Dim laufnr As Integer = 1
            Dim SQL As String
            SQL = ""
            ' The left join keeps assignment rows whose EBB record is missing; bezeichnung and
            ' strasse are then DBNull and are written as empty text. The sort puts rows of one EBB
            ' next to each other in date order, and the duplicate check relies on that order.
            SQL = SQL & "select t_em_zuw_bezgr_ebb.*,t_em_ebb.bezeichnung,strasse from t_em_zuw_bezgr_ebb " & vbCrLf
            SQL = SQL & "left join t_em_ebb on t_em_ebb.ebb_id = t_em_zuw_bezgr_ebb.ebb_id" & vbCrLf
            SQL = SQL & "where t_em_zuw_bezgr_ebb.bezgr_id = 1 " & vbCrLf
            SQL = SQL & "order by t_em_zuw_bezgr_ebb.ebb_id,t_em_zuw_bezgr_ebb.datumvon" & vbCrLf
            Dim dt As DataTable = m_datasource.RunQuery(SQL)
            ' The first row holds the header, and each data row after the first can add at most
            ' one line. That makes dt.Rows.Count lines enough. The minimum of 2 leaves room for
            ' the header and the empty-result message.
            Dim zeilen As Integer = Math.Max(dt.Rows.Count, 2)
            Dim allCells As Array = workSheet.UsedRange.Value2

            ' Value2 of a multi-cell range gives a 1-based two-dimensional array, so rows and
            ' columns are indexed from 1 below. The array from UsedRange is replaced here by this
            ' fixed A1:H block.
            allCells = workSheet.Range("A1:H" & zeilen).Value2

            ' Text format on column F keeps datumvon as written rather than letting Excel turn it
            ' into a date.
            workSheet.Columns("F:F").NumberFormat = "@"

            ' Column 4 holds the current row's menge and column 5 holds the previous row's menge.
            ' Both columns carry the header "menge".
            allCells(laufnr, 1) = "EBB-ID"
            allCells(laufnr, 2) = "EBB-Bezeichnung"
            allCells(laufnr, 3) = "Straße"
            allCells(laufnr, 4) = "menge"
            allCells(laufnr, 5) = "menge"
            allCells(laufnr, 6) = "DatumVon"


            laufnr = laufnr + 1
            For Each dr As DataRow In dt.Rows
                ' The list is emptied when a new EBB starts, so a date match across two different
                ' EBBs is not reported.
                If Ebbidalt <> dr("Ebb_id") Then
                    ebbids.Clear()
                End If
                If Datumvon = dr("Datumvon") Then
                    If ebbids.Count > 0 Then
                        allCells(laufnr, 1) = dr("ebb_id")
                        allCells(laufnr, 2) = dr("bezeichnung").ToString
                        allCells(laufnr, 3) = dr("strasse").ToString
                        allCells(laufnr, 4) = dr("menge")
                        allCells(laufnr, 5) = mengealt
                        allCells(laufnr, 6) = dr("datumvon").ToString
                        laufnr = laufnr + 1
                    End If

                End If

                ebbids.Add(dr("ebb_id"))
                Datumvon = dr("datumvon")
            Ebbidalt = dr("ebb_id")
            mengealt = dr("menge")
        Next
            ' With no rows at all, the message goes into row 2, inside the minimum two-row block.
            If dt.Rows.Count = 0 Then
                allCells(laufnr, 1) = "Keine doppelten Einträge"
            End If
            ' The whole block is written back with one assignment instead of one COM call per
            ' cell.
            workSheet.Range("A1:H" & zeilen).Value2 = allCells

        workSheet.Columns("A:H").EntireColumn.AutoFit()
        Catch ex As Exception
            ' Errors from Excel or the query end the export and are shown to the user. Cells
            ' written before that point remain in the open workbook.
            MsgBox("Fehler: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The function has no declared return type, so it returns Object: the quantity as Double, 0
    ''' when no row applies, or Nothing after an exception.
    ''' </summary>
    Public Shared Function AbfrageBezugsgroesse(ByVal ds As TORTERIODataSource, ByVal EbbID As Integer, ByVal Jahr As Integer, ByVal BezugsGrID As Integer)
        Try

        Dim Result As Double = 0
        Dim SQL As String = "select * from t_em_zuw_bezgr_ebb where ebb_id = " & EbbID & " and bezgr_id = " & BezugsGrID & "   order by datumvon"
        Dim dtBez As DataTable = ds.RunQuery(SQL)
        Dim drFound As DataRow


        If dtBez.Rows.Count > 0 Then
            For Each dr As DataRow In dtBez.Rows
                ' Rows are in ascending date order, so when several rows fall in Jahr, the last
                ' one sets the result. A datumvon shorter than four characters throws, and the
                ' function then returns Nothing.
                If dr("datumvon").ToString.Substring(0, 4) = Jahr Then
                    Result = dr("menge")
                End If

            Next
            ' The fallback also runs when the matching row's menge is 0. It does not run when the
            ' EBB has no rows for this ID, because the first query already came back empty.
            If Result = 0 Then
                ' Takes the latest row whose year is not after Jahr. With rows for 2019 (100) and
                ' 2021 (120), a request for 2020 gets 100 and a request for 2022 gets 120. For
                ' 2018, no row qualifies and the result stays 0.
                SQL = "select * from t_em_zuw_bezgr_ebb where ebb_id = " & EbbID & " and bezgr_id = " & BezugsGrID & "  and substring(datumvon,1,4)  <= '" & Jahr & "'  order by datumvon desc"
                Dim dr As DataRow = ds.GetFirstRow(SQL)
                    If Not dr Is Nothing Then
                        Result = dr("menge")
                    End If
                End If

            End If
            Return Result
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

End Class
