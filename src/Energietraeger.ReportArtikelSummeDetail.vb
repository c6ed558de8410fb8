Imports TORTERIO.Structures
Imports TORTERIO.XMLStructure
Imports TORTERIO.PlugInLib
Imports System.IO
Imports TORTERIO.Interfaces
Imports System.Data
Imports System.Data.OleDb
Imports TORTERIO.EXCEL
Imports System.Math

Partial Public Class Energietraeger


    ''' <summary>
    ''' Fills the template's Grunddaten sheet with article consumption per building, article and
    ''' year, and leaves the workbook open in Excel. It returns True only after that sheet has been
    ''' written. A missing template, an empty article choice and an empty result all reach Exit
    ''' Function, so they return the default False.
    ''' </summary>
    Public Function cmdReportArtikelSummeDetail(ByVal ds As TORTERIODataSource, ByVal Startjahr As Integer, ByVal Endjahr As Integer, ByVal GruppenID As Integer, ByVal EinheitenID As Integer, ByVal basisjahr As Integer, ByVal EbbID As String, ByVal EmissionsID As Integer) As Boolean
        Try

            ' These class fields are shared with the other report methods of Energietraeger, so
            ' they are set before any of them run.
            m_ds = ds
            m_startjahr = Startjahr
            m_endjahr = Endjahr
            m_hgtbasisjahr = basisjahr
            m_gruppenID = GruppenID
            m_einheitenID = EinheitenID
            m_emissionsID = EmissionsID

            m_ebbids = EbbID

            Dim Path As String = ""

            Dim sTemplate1 As String = IO.Path.Combine(PlugInManager.AppDataPath, "Templates\EnergieReportVorlageVerbrauchArtikel.XLT")

            If IO.File.Exists(sTemplate1) Then
                Dim dialog As FArtikelAuflistung = New FArtikelAuflistung(m_ds)



                ' The dialog result is not checked. Only an empty m_artikelId, read before
                ' Dispose, stops the report.
                dialog.ShowDialog()

                Dim ArtikelIDs As String = dialog.m_artikelId
                dialog.Dispose()

                If ArtikelIDs <> String.Empty Then
                    Dim myProgress As New FProgress()
                    FReport.WriteToProgressbar(myProgress, "", "Beginn des Berichts")


                    Dim excelapp As Object
                    ' Excel is started late-bound through COM and made visible, so the user
                    ' receives the filled workbook.
                    excelapp = CreateObject("Excel.Application")
                    excelapp.Visible = True

                    Dim olibooks As Object
                    olibooks = excelapp.Workbooks
                    olibooks.Open(sTemplate1)

                    ' objBooks is kept only so that the empty-result branch can close the workbook
                    ' without saving.
                    Dim objBooks As Object = excelapp.Workbooks(1)
                    Dim ExcelSheet As Object = excelapp.Worksheets(1)
                    Dim r As Object = ExcelSheet.Range("A1")

                    ' The template must contain a sheet named Grunddaten, or the exception ends in
                    ' the message box.
                    ExcelSheet = excelapp.Worksheets("Grunddaten")
                    ExcelSheet.Select()

                    Dim Years As String = ""
                    ' For example, years 2019 to 2021 build "2019,2020,2021" for the IN filter.
                    For j = Startjahr To Endjahr
                        Years &= j & ","
                    Next
                    Years = Years.TrimEnd(","c)

                    Dim sql As String = ""

                    ' PosPreis sums amount times price times factor, e.g. 10 * 2.5 * 1 = 25. Price
                    ' and factor are in the GROUP BY, so one building, article and year can give
                    ' several rows.
                    sql &= "SELECT T_EM_EBB.BEZEICHNUNG, T_EM_ARTIKEL.NAME, T_EM_VERBRAUCH.JAHR, T_EM_ARTIKEL.MENGENEINHEIT AS EH, Sum(T_EM_VERBRAUCH_DETAIL.MENGE) AS MengeVerbrauch, T_EM_VERBRAUCH_DETAIL.MEFAKTOR AS MengenFaktor, T_EM_VERBRAUCH_DETAIL.PREIS AS [Preis/EH], Sum((T_EM_VERBRAUCH_DETAIL.Menge)*T_EM_VERBRAUCH_DETAIL.PREIS*T_EM_VERBRAUCH_DETAIL.MEFAKTOR) AS PosPreis" & vbCrLf
                    sql &= "FROM ((((T_EM_VERBRAUCH INNER JOIN T_EM_VERBRAUCH_DETAIL ON T_EM_VERBRAUCH.VB_ID = T_EM_VERBRAUCH_DETAIL.VB_ID) INNER JOIN T_EM_ARTIKEL ON T_EM_VERBRAUCH_DETAIL.ARTIKEL_ID = T_EM_ARTIKEL.ARTIKEL_ID) INNER JOIN T_EM_ARTIKEL AS T_EM_ARTIKEL_1 ON T_EM_VERBRAUCH_DETAIL.ARTIKEL_ID = T_EM_ARTIKEL_1.ARTIKEL_ID) INNER JOIN T_EM_EBB ON T_EM_VERBRAUCH.EBB_ID = T_EM_EBB.EBB_ID) INNER JOIN T_EM_EBBTYP ON T_EM_EBB.TYP_ID = T_EM_EBBTYP.TYP_ID" & vbCrLf
                    sql &= "GROUP BY T_EM_EBB.BEZEICHNUNG, T_EM_ARTIKEL.NAME, T_EM_VERBRAUCH.JAHR, T_EM_ARTIKEL.MENGENEINHEIT, T_EM_VERBRAUCH_DETAIL.MEFAKTOR, T_EM_VERBRAUCH_DETAIL.PREIS, T_EM_EBB.TYP_ID, T_EM_VERBRAUCH_DETAIL.VERSORGER_ID, T_EM_VERBRAUCH_DETAIL.EBB_ID, T_EM_ARTIKEL.KURZNAME,T_EM_ARTIKEL.ARTIKEL_ID" & vbCrLf
                    ' HAVING drops years outside the range, zero sums, and buildings and articles
                    ' outside the id lists, which are inserted as they stand.
                    sql &= "HAVING T_EM_VERBRAUCH.JAHR in (" & Years & ") AND Sum(T_EM_VERBRAUCH_DETAIL.MENGE)<>0 " & vbCrLf

                    sql &= " AND T_EM_VERBRAUCH_DETAIL.EBB_ID in (" & m_ebbids & ")" & vbCrLf

                    sql &= "  AND T_EM_ARTIKEL.artikel_id in (" & ArtikelIDs & ")" & vbCrLf

                    Dim dt As DataTable = m_ds.RunQuery(sql)

                    If dt.Rows.Count <= 0 Then
                        ' The template is closed unsaved and Excel quits before the message, so no
                        ' empty workbook stays open.
                        objBooks.Close(False)
                        excelapp.Quit()
                        FReport.WriteToProgressbar(myProgress, "", "Keine Verbrauchsdaten vorhanden.")
                        MsgBox("Keine Verbrauchsdaten vorhanden.")
                        Exit Function
                    End If

                    Dim vArray As Array
                    vArray = ExcelSheet.UsedRange.Value2
                    ' This replaces the UsedRange read with a 1-based array of A1:Z(n+10). With 5
                    ' result rows that is A1:Z15, which leaves room for the header row plus all
                    ' data rows.
                    vArray = ExcelSheet.Range("A1:Z" & dt.Rows.Count + 10 & "").Value2


                    Dim r1 As Integer = 1
                    Dim c1 As Integer = 1

                    'Exceltitel schreiben
                    With vArray
                        ' Row 1 holds the eight headings in columns 1 to 8, in the same order as
                        ' the values written below.
                        .SetValue("Bezeichnung", r1, c1)
                        .SetValue("Name", r1, c1 + 1)
                        .SetValue("Jahr", r1, c1 + 2)
                        .SetValue("EH", r1, c1 + 3)
                        .SetValue("MengeVerbrauch", r1, c1 + 4)
                        .SetValue("MengenFaktor", r1, c1 + 5)
                        .SetValue("Preis/EH", r1, c1 + 6)
                        .SetValue("PosPreis", r1, c1 + 7)

                        r1 += 1

                        ' Each result row goes to the next sheet row from row 2 on. The lowercase
                        ' names still match the query's aliases, because DataRow finds columns
                        ' without regard to case.
                        For Each dr As DataRow In dt.Rows
                            c1 = 1
                            .SetValue(dr("bezeichnung").ToString, r1, c1)
                            c1 += 1
                            .SetValue(dr("name").ToString, r1, c1)
                            c1 += 1
                            .SetValue(dr("jahr").ToString, r1, c1)
                            c1 += 1
                            .SetValue(dr("eh").ToString, r1, c1)
                            c1 += 1
                            .SetValue(dr("mengeverbrauch"), r1, c1)
                            c1 += 1
                            .SetValue(dr("mengenfaktor"), r1, c1)
                            c1 += 1
                            .SetValue(dr("Preis/EH"), r1, c1)
                            c1 += 1
                            .SetValue(dr("PosPreis"), r1, c1)
                            c1 += 1

                            r1 += 1
                        Next


                    End With
                    ' One bulk write sends the whole array back. Template cells in A to Z that
                    ' were not overwritten keep the values read above.
                    ExcelSheet.Range("A1:Z" & dt.Rows.Count + 10 & "").Value2 = vArray
                    ExcelSheet.Columns("A:Z").EntireColumn.Autofit()

                    FReport.WriteToProgressbar(myProgress, "", "Bericht fertiggestellt.")
                    Return True
                Else
                    MsgBox("Keine Artikel ausgewählt.")
                End If
            Else
                MsgBox("Keine Vorlage vorhanden." & vbCrLf & sTemplate1)
            End If

            ' This is reached only after the no-article or no-template message, so the function
            ' returns False.
            Exit Function
        Catch ex As Exception
            ' Any failure, including a failed query or a missing sheet, shows its message and
            ' returns False.
            MsgBox(ex.Message)
            Return False
        End Try
    End Function


End Class
