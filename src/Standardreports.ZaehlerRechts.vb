' Builds an Excel sheet of yearly quantity and gross and net cost per meter over a range of years.
' ReportZaehlerRechts first collects a comma-separated EBB id list in the shared field m_ebbID. It
' uses the given id keys, then calls SetEbbID with the joined type keys, and if the list is still
' empty it takes every row of t_em_ebb. It then queries the meters of those EBBs and each meter's
' consumption records in the year range. These fill a 1-based object array that is written to a
' new workbook in one assignment, with SummeWert adding up values that land in the same cell.
Imports TORTERIO
Imports ISH.LANG
Imports TORTERIO.XMLStructure
Imports ISH.XMLStructure.RECORDS
Imports LumenWorks.Framework.IO.Csv
Imports System.Security
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.CallType
Imports System.Collections.Generic
Imports System.Linq

Partial Public Class Standardreports




    ''' <summary>
    ''' Only the dictionary keys are used; their string values are ignored. Startjahr and Endjahr
    ''' must convert with CInt, or the InvalidCastException ends up in the Catch block.
    ''' </summary>
    Public Shared Sub ReportZaehlerRechts(ByVal m_ds As TORTERIODataSource, Startjahr As String, Endjahr As String, t_ebbTypIDs As Dictionary(Of Integer, String), t_ebbids As Dictionary(Of Integer, String))
        Try
            ' m_ebbID is shared, so it is reset here to keep ids from an earlier call out of this
            ' report.
            m_ebbID = ""
            Dim ebbTypeID As String = ""
            If t_ebbids.Count > 0 Then
                For Each s As String In t_ebbids.Keys
                    ' Integer keys are converted to strings, so keys 4 and 7 give "4,7," here; the
                    ' trailing comma is removed later.
                    m_ebbID += s & ","
                Next
            End If


            For Each s As String In t_ebbTypIDs.Keys
                ebbTypeID += s & ","
            Next

            If ebbTypeID <> String.Empty Then
                ebbTypeID = ebbTypeID.TrimEnd(","c)
            End If


            If ebbTypeID <> String.Empty Then
                SetEbbID(m_ds, ebbTypeID)
            End If


            ' When m_ebbID is still empty at this point, the report falls back to every EBB in
            ' t_em_ebb.
            If m_ebbID = String.Empty Then
                Dim result As DataTable = m_ds.RunQuery("select ebb_id from t_em_ebb")
                For Each row As DataRow In result.Rows
                    m_ebbID = m_ebbID & row("ebb_id") & ","
                Next
            End If


            ' The null-conditional keeps a Nothing value as Nothing, and VB string comparison
            ' treats Nothing as equal to String.Empty, so that case takes the Else branch.
            m_ebbID = m_ebbID?.TrimEnd(","c)

            If m_ebbID <> String.Empty Then
                Dim objexcel As Object
                objexcel = CreateObject("Excel.Application")
                ' The Excel instance is late bound through COM and shown at once. After an
                ' exception it stays open with whatever was written so far.
                objexcel.Visible = True
                objexcel.Workbooks.Add()
                Dim objWorksheet = objexcel.Worksheets(1)
                objWorksheet.Select()
                Dim RngCounter = objWorksheet.Range(("A1"))
                ' Columns E and F hold Lieg-ID and Obj-ID, and the text format "@" is set before
                ' the values arrive so Excel stores them as text.
                objWorksheet.Columns("E:F").NumberFormat = "@"
                Dim sql As String
                ' datum_lverbrauch is stored as yyyymmdd and is reformatted by substring
                ' positions, so 20230115 becomes 15.01.2023; null gives 'neu'.
                sql = "SELECT tgru_id,tarifgruppe,case when datum_lverbrauch is null or datum_lverbrauch = 'neu' then 'neu' else substring(datum_lverbrauch,7,2) + '.' + substring(datum_lverbrauch,5,2) + '.'+ substring(datum_lverbrauch,1,4) end as datum_lverbrauch," & vbCrLf
                sql = sql & "T_EM_ZAEHLER.zaehler_id,isnull(zaehler_nr,'') + ' / ' + isnull(zaehler_name,'') as zaehlerbeschreibung,case when t_em_energie.name is null then '' else t_em_energie.name + '('+ t_em_energie.einheit + ')' end as energiename,en_art " & vbCrLf
                sql = sql & ",(SELECT count(zaehler_id) FROM T_EM_VERBRAUCH where zaehler_id=T_EM_ZAEHLER.zaehler_id) as Delcnt, '('+convert(nvarchar,(SELECT  count(Art) FROM Q_ZD_ARTIKEL where zaehler_id=T_EM_Zaehler.zaehler_id)) + ')  zugewiesen' as Erstzaehlerstand ," & vbCrLf
                sql = sql & "convert(nvarchar,(SELECT  count(Art) FROM Q_ZD_ARTIKEL where zaehler_id=T_EM_Zaehler.zaehler_id)) as ErstzaehlerstandWert,nachfolgezaehler,t_em_zaehler.ebb_id,t_em_ebb.bezeichnung,T_EM_EBB.LIEGID,T_EM_EBB.ObjID,t_em_energie.NAME as energietraegername,T_EM_VERSORGER.NAME as versorgername " & vbCrLf
                sql = sql & ",lieg.Wirtschaftskoerper, lieg.Strasse + ' ' + lieg.Hausnr as Adresse,lieg.PLZ,lieg.Ort,zaehlpunkt" & vbCrLf
                sql = sql & " FROM T_EM_ZAEHLER inner join T_EM_TARIF_GRUPPE  on  T_EM_ZAEHLER.gruppe=T_EM_TARIF_GRUPPE.tgru_id  left join t_em_energie on t_em_energie.ent_id = t_em_zaehler.energietraeger " & vbCrLf
                sql = sql & " left join t_em_ebb on t_em_ebb.ebb_id = t_em_zaehler.ebb_id " & vbCrLf
                sql = sql & " left join T_EM_VERSORGER on T_EM_VERSORGER.VERSORGER_ID = T_EM_ZAEHLER.VERSORGER_ID" & vbCrLf
                sql = sql & " left join T_LIEGENSCHAFT lieg on lieg.LIEGID = t_em_ebb.LIEGID " & vbCrLf
                ' m_ebbID is spliced in as the IN list. Ordering by ebb_id and zaehler_nr fixes
                ' the order of the sheet rows.
                sql = sql & " WHERE t_em_zaehler.EBB_ID in (" & m_ebbID.TrimEnd(","c) & ") "

                sql = sql & " order by t_em_zaehler.ebb_id,t_em_zaehler.zaehler_nr"

                Dim t As DataTable
                t = m_ds.RunQuery(sql)

                Dim strArray As Array = objWorksheet.UsedRange.Value2
                ' A 1-based array sized for the header, row 2 and one row per meter, with 13 fixed
                ' columns plus 3 per year.
                strArray = Array.CreateInstance(GetType(Object), New Integer() {t.Rows.Count + 2, Math.Max(13, 13 + 3 * (CInt(Endjahr) - CInt(Startjahr) + 1))}, New Integer() {1, 1})
                strArray(1, 1) = "EBB-ID"
                strArray(1, 2) = "EBB-Bezeichnung"
                strArray(1, 3) = "Zählernr."
                strArray(1, 4) = "Art"
                strArray(1, 5) = "Lieg-ID"
                strArray(1, 6) = "Obj-ID"
                strArray(1, 7) = "Energieträgername"
                strArray(1, 8) = "Versorgername"
                strArray(1, 9) = "Wirtschaftskörper"
                strArray(1, 10) = "Adresse"
                strArray(1, 11) = "PLZ"
                strArray(1, 12) = "Ort"
                strArray(1, 13) = "Zählpunkt"

                Dim cellcnt As Integer = 14
                Dim jahrcache As New Dictionary(Of Integer, Integer)
                ' jahrcache maps each year to the first of its three columns. For 2020 to 2022
                ' that is 2020→14, 2021→17 and 2022→20, giving a width of 22. If Endjahr is below
                ' Startjahr the loop does not run and only the 13 fixed columns exist.
                For i As Integer = CInt(Startjahr) To CInt(Endjahr)
                    jahrcache.Add(i, cellcnt)
                    strArray(1, cellcnt) = "Menge " & i
                    cellcnt = cellcnt + 1
                    strArray(1, cellcnt) = "Kosten (Brutto)"
                    cellcnt = cellcnt + 1
                    strArray(1, cellcnt) = "Kosten (Netto)"
                    cellcnt = cellcnt + 1
                Next
                Dim rowcnt As Integer = 2
                Dim colExcel As Integer = 1
                ' RowExcel is incremented before each new meter row is written, so data start at
                ' row 3 and row 2 stays blank.
                Dim RowExcel As Integer = rowcnt

                For Each row As DataRow In t.Rows

                    sql = "SELECT convert(nvarchar,isnull(t_em_zaehler.zaehler_nr,'')) + ' / ' + convert(nvarchar,isnull(T_EM_VERBRAUCH.kennNr,'')) as kennr,substring(T_EM_VERBRAUCH.zeit_von,7,2) + '.' + substring(T_EM_VERBRAUCH.zeit_von,5,2) + '.' + substring(T_EM_VERBRAUCH.zeit_von,1,4) as zeit_von," & vbCrLf
                    sql = sql & "  substring(T_EM_VERBRAUCH.zeit_bis,7,2) + '.' + substring(T_EM_VERBRAUCH.zeit_bis,5,2) + '.'+ substring(T_EM_VERBRAUCH.zeit_bis,1,4) as zeit_bis,  zeit_von as zeitsort,t_em_verbrauch.vb_id, tarifabkuerz,T_EM_VERBRAUCH.zaehler_id," & vbCrLf
                    sql = sql & "T_EM_VERBRAUCH.tarif_id,vb_id,gmeh,gmko,T_EM_ZAEHLER.GRUPPE, gmeh/fo_vergleich as verbrauchEingabe,mengeneinheit,me_vergleich, case when gmeh = 0 then '' else round(gmko / gmeh, 6) end as kosteneh," & vbCrLf
                    sql = sql & "T_EM_ZAEHLER.ZAEHLER_NR,t_em_verbrauch.jahr,gmkonetto  " & vbCrLf
                    sql = sql & " FROM T_EM_VERBRAUCH INNER JOIN T_EM_ZAEHLER ON T_EM_VERBRAUCH.ZAEHLER_ID=T_EM_ZAEHLER.ZAEHLER_ID " & vbCrLf
                    sql = sql & " left join T_EM_TARIF on t_em_verbrauch.tarif_id = t_em_tarif.tarif_id " & vbCrLf
                    ' The record query is limited to this meter row's EBB and meter, so its result
                    ' belongs to a single meter.
                    sql &= " WHERE T_EM_VERBRAUCH.EBB_ID =" & row("ebb_id") & " and T_EM_VERBRAUCH.zaehler_id=" & row("zaehler_id") & vbCrLf

                    ' The years are compared as four-character strings, which orders the same as
                    ' numbers for four-digit years.
                    sql = sql & "  and (substring(jahr,1,4) >= '" & CInt(Startjahr).ToString() & "' and substring(jahr,1,4) <= '" & CInt(Endjahr).ToString() & "')" & vbCrLf
                    sql = sql & "  order by t_em_verbrauch.ebb_id,t_em_verbrauch.jahr,T_EM_VERBRAUCH.zaehler_id,zeitsort"
                    Dim z As DataTable = m_ds.RunQuery(sql)
                    Dim zaehlerSichern As String = ""

                    For Each rowz As DataRow In z.Rows
                        ' The first record of a meter opens its sheet row. Later records with the
                        ' same zaehler_nr add to that row, so a meter with no records in the range
                        ' gets no row, and its unused array rows stay empty at the bottom.
                        If zaehlerSichern = String.Empty OrElse zaehlerSichern <> rowz("zaehler_nr") Then
                            zaehlerSichern = rowz("zaehler_nr")
                            RowExcel = RowExcel + 1
                            strArray(RowExcel, 1) = row("ebb_id").ToString
                            strArray(RowExcel, 2) = row("bezeichnung").ToString
                            strArray(RowExcel, 3) = rowz("zaehler_nr").ToString
                            strArray(RowExcel, 4) = row("en_art").ToString
                            strArray(RowExcel, 5) = row("liegid").ToString
                            strArray(RowExcel, 6) = row("objid").ToString
                            strArray(RowExcel, 7) = row("energietraegername").ToString
                            strArray(RowExcel, 8) = row("versorgername").ToString
                            strArray(RowExcel, 9) = row("Wirtschaftskoerper").ToString
                            strArray(RowExcel, 10) = row("Adresse").ToString
                            strArray(RowExcel, 11) = row("PLZ").ToString
                            strArray(RowExcel, 12) = row("Ort").ToString
                            strArray(RowExcel, 13) = row("Zaehlpunkt").ToString
                        End If

                        ' jahr must convert to a year inside the range. Any other value throws
                        ' KeyNotFoundException. A later record of the same meter and year
                        ' is added to the earlier one.
                        strArray(RowExcel, jahrcache(CInt(rowz("jahr")))) = SummeWert(strArray(RowExcel, jahrcache(CInt(rowz("jahr")))), rowz("gmeh"))
                        ' The offset +1 of the year's column holds gross cost (gmko), and +2 holds
                        ' net cost (gmkonetto).
                        strArray(RowExcel, jahrcache(CInt(rowz("jahr"))) + 1) = SummeWert(strArray(RowExcel, jahrcache(CInt(rowz("jahr"))) + 1), rowz("gmko"))
                        strArray(RowExcel, jahrcache(CInt(rowz("jahr"))) + 2) = SummeWert(strArray(RowExcel, jahrcache(CInt(rowz("jahr"))) + 2), rowz("gmkonetto"))

                        Dim cnt As String = rowz("jahr").ToString
                    Next

                Next

                ' Writing the whole array through Value2 in one COM call fills the block from A1.
                ' For 10 meters and 3 years, the 12 by 22 array fills A1:V12.
                objWorksheet.Range(objWorksheet.Cells(1, 1), objWorksheet.Cells(strArray.GetLength(0), strArray.GetLength(1))).Value2 = strArray
                ' Autofit and the bold header use the fixed span A to CZ, whatever the number of
                ' years.
                objWorksheet.Columns("A:CZ").EntireColumn.Autofit()
                With objWorksheet.Range("A1:CZ1")
                    .Select()
                    .Font.Bold = True
                End With

                objWorksheet.Range("A1").Select()
                MsgBox("Bericht erfolgreich.", vbInformation)
            Else
                MsgBox("Kein EBB ausgewählt.", vbExclamation)
            End If

        Catch ex As Exception
            ' Any failure, such as a year missing from jahrcache, is reported here with its
            ' message.
            LogHandler.ShowError(GetType(Standardreports), "Fehler im Bericht " & vbCrLf & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Accumulates one cell's value, where alt is the current cell content, still Nothing when
    ''' untouched. A null or DBNull new value leaves the cell as is, and a first value is stored
    ''' unchanged. Otherwise both are summed as Decimal, so Nothing, then 5, then 3 gives 8.
    ''' </summary>
    Private Shared Function SummeWert(alt As Object, neu As Object) As Object
        If neu Is Nothing OrElse IsDBNull(neu) Then Return alt
        If alt Is Nothing OrElse IsDBNull(alt) Then Return neu
        Return CDec(alt) + CDec(neu)
    End Function


End Class
