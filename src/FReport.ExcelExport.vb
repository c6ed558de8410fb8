' Exports consumption figures into a new, visible Excel workbook through late-bound COM calls,
' giving each row of the passed table its own worksheet with the summed meter quantity per energy
' carrier for the chosen start year. While rows of one type group are processed, per-carrier
' totals build up in a dictionary. When the group changes, or after the last row, they are handed
' to the summary helpers to add a summary sheet. The worksheet index comes from a per-row counter
' plus the number of summary sheets already inserted, so both counters must advance exactly as
' sheets are created. Form controls supply the year, group filter, unit conversion and summary
' switch.
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.FileIO
Imports System.Text.RegularExpressions
Imports ISHDynView.BLL.Struc
Imports LROOESecure.Secure
Imports TORTERIO.XMLStructure
Imports ISH.XMLStructure.ISHObject
Imports System.Runtime.InteropServices

Partial Public Class FReport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every exception inside is caught and shown in a message box, so a failure part-way leaves
    ''' Excel open with the sheets written so far.
    ''' </summary>
    Private Sub ExcelExport(ByVal dtEbb As DataTable, ByVal EbbTyp As Boolean)

        'EbbTyp   0 = räume   1 = Gebäude

        Try
            ' CreateObject starts Excel through COM, and all later member calls are resolved at
            ' run time. The shown code never saves or quits the instance, so the visible workbook
            ' stays with the user.
            Dim excel As Object = CreateObject("Excel.Application")
            excel.Visible = True

            'Zuerst neues leeres Workbook erzeugen
            excel.Workbooks.Add()
            ' Index 1 is the workbook just added, since the instance was started a line earlier.
            Dim book As Object = excel.Workbooks(1)

            'Referenz zu erster Tabelle
            Dim sheet As Object = excel.Worksheets(1) ' reference first sheet
            'Referenz zu erster Zelle
            Dim cell As Object = sheet.Range("A1") ' reference "A1" - it's one-based

            Dim monat As String = ""
            Dim tag As String = ""
            Dim datum As String = ""
            ' Pads month and day to two digits, so month 3 and day 7 become "03" and "07" and
            ' datum is always an eight-character yyyyMMdd string. That fixed width is what lets
            ' the SQL compare it as text against the first eight characters of datum_ende.
            monat = New String("0"c, 2 - Now.Month.ToString.Length) + Now.Month.ToString
            tag = New String("0"c, 2 - Now.Day.ToString.Length) + Now.Day.ToString
            datum = Now.Year.ToString + monat + tag

            ' Keyed by energy carrier id, holds the running quantity total over all rows of the
            ' current type group. It is cleared once that group's summary sheet has been written.
            Dim Summe2020 As Dictionary(Of Integer, Double) = New Dictionary(Of Integer, Double)

            Dim dtgruppenengebbt As New DataTable
            Dim Typ_Old As String = ""

            ' Counts summary sheets already inserted, so sheet positions for data rows shift past
            ' them.
            Dim sheetcount As Integer = 0
            m_blattname.Clear()

            ' Zero-based position of the current row in dtEbb, used to detect the last row for the
            ' final summary sheet.
            Dim excelrowcount As Integer = 0
            Dim Typid As Integer = 1
            For Each Rw As DataRow In dtEbb.Rows

                ' Re-queried for every row so each sheet starts from a fresh table whose added
                ' value columns are empty. The left join leaves einheiten_ent_id as DBNull for
                ' energies without a unit entry, which the IsNumeric check further down relies on.
                Dim selekt As String = "select name, t_em_energie.ent_id,T_EM_ENERGIE_EINHEITEN.ENT_ID as einheiten_ent_id from t_em_energie" & vbCrLf
                selekt = selekt + " Left join T_EM_ENERGIE_EINHEITEN on T_EM_ENERGIE.ENT_ID = T_EM_ENERGIE_EINHEITEN.ENT_ID"
                dtgruppenengebbt = m_datasource.RunQuery(selekt)
                dtgruppenengebbt.Columns.Add("SGMEH")
                dtgruppenengebbt.Columns.Add("Jahr")
                dtgruppenengebbt.Columns.Add("GrpID")
                dtgruppenengebbt.Columns.Add("KBEZ")
                dtgruppenengebbt.Columns.Add("Einheit")
                dtgruppenengebbt.Columns.Add("Faktor")
                dtgruppenengebbt.Columns.Add("Umrechnungseinheit")

                ' A new type group closes the previous one, but only after a first group exists
                ' and only when summaries are wanted. The summary for Typ_Old is written before
                ' the first sheet of the new group is chosen.
                If Not Rw("typgruppe").ToString = Typ_Old AndAlso Not (Typ_Old = String.Empty) AndAlso chkSumme.Checked Then
                    'letztes Blatt Summe hinzufügen und füllen
                    SummenblattAdd(dtEbb, Rw, dtgruppenengebbt, Typ_Old, excel, book, sheet, cell, Typid, Summe2020, sheetcount, False)
                    sheetcount = sheetcount + 1
                    Summe2020.Clear()

                End If
                Typ_Old = Rw("typgruppe").ToString


                ' The first three positions reuse worksheets already in the workbook. Beyond that,
                ' a sheet is appended after the current last one and then taken as the last sheet.
                ' Example: Typid 2 with one summary sheet gives index 3, which is reused; Typid 3
                ' with one summary sheet gives 4, so a new sheet is added.
                If Typid + sheetcount > 3 Then
                    excel.Worksheets.Add(System.Reflection.Missing.Value, book.Worksheets(book.Worksheets.Count), System.Reflection.Missing.Value, System.Reflection.Missing.Value)
                    sheet = excel.Worksheets(book.Worksheets.Count)
                Else
                    sheet = excel.Worksheets(Typid + sheetcount)
                End If
                ' Names the chosen sheet after the row's Bezeichnung.
                ExcelBlattname(sheet, Rw("Bezeichnung").ToString, Typid)
                'Blatt markieren

                sheet.Activate()
                ' cell is re-anchored at A1 of the new sheet, so cell(row, col) writes relative to
                ' that sheet.
                cell = sheet.Range("A1")

                For Each Rw_getrennteEbb_ebbid As DataRow In dtgruppenengebbt.Rows
                    Dim abfstring As String = ""

                    ' With a unit selected, the query joins the conversion table for factor and
                    ' target unit and filters on that unit. Otherwise constant 1 is returned for
                    ' both, so later columns keep the same names.
                    If cbEinheit.SelectedValue <> -1 Then
                        abfstring = " select Sum(T_EM_VERBRAUCH.GMEH) AS SGMEH, T_EM_VERBRAUCH.JAHR,t_em_verbrauch.ebb_id,gid,kbez,t_em_zaehler.einheit,t_em_energie_einheiten.faktor,t_em_energie_einheiten.einheit as umrechnungseinheit,energietraeger  "
                        abfstring = abfstring & " FROM T_EM_VERBRAUCH  "
                        abfstring = abfstring & " INNER JOIN T_EM_ZAEHLER ON T_EM_VERBRAUCH.ZAEHLER_ID = T_EM_ZAEHLER.ZAEHLER_ID "
                        abfstring = abfstring & " left join t_em_energie_gruppe on t_em_energie_gruppe.ent_id = t_em_zaehler.energietraeger"

                        abfstring = abfstring & " left join t_em_energie_einheiten on t_em_energie_einheiten.ent_id = t_em_zaehler.energietraeger "
                        ' ebb_id is pasted verbatim into the IN list, so the row may hold one id
                        ' or a comma-separated list.
                        abfstring = abfstring & " WHERE T_EM_VERBRAUCH.EBB_ID in (" & Rw("ebb_id") & ") and t_em_verbrauch.jahr =" & CInt(tbStartjahr.Value)
                        ' Counts only meters whose end date lies after today, is shorter than
                        ' eight characters or is missing.
                        abfstring = abfstring & " and (substring(datum_ende,1,8) > '" & datum & "' or len(datum_ende) < 8 or datum_ende is null) "
                        abfstring = abfstring & " and energietraeger = " & Rw_getrennteEbb_ebbid("ent_id")
                        If cbgruppe.SelectedValue <> -1 Then abfstring = abfstring & " and t_em_energie_gruppe.gid = " & cbgruppe.SelectedValue
                        abfstring = abfstring & " and eid=" & cbEinheit.SelectedValue
                        abfstring = abfstring & " GROUP BY T_EM_VERBRAUCH.JAHR,t_em_verbrauch.ebb_id,gid,kbez,t_em_zaehler.einheit,t_em_energie_einheiten.faktor,t_em_energie_einheiten.einheit,energietraeger order by t_em_verbrauch.jahr  "

                    Else
                        abfstring = " select Sum(T_EM_VERBRAUCH.GMEH) AS SGMEH, T_EM_VERBRAUCH.JAHR,t_em_verbrauch.ebb_id,gid,kbez,t_em_zaehler.einheit,1 as faktor,1 as umrechnungseinheit,energietraeger"
                        abfstring = abfstring & " FROM T_EM_VERBRAUCH  "
                        abfstring = abfstring & " INNER JOIN T_EM_ZAEHLER ON T_EM_VERBRAUCH.ZAEHLER_ID = T_EM_ZAEHLER.ZAEHLER_ID "
                        abfstring = abfstring & " left join t_em_energie_gruppe on t_em_energie_gruppe.ent_id = t_em_zaehler.energietraeger"
                        abfstring = abfstring & " WHERE T_EM_VERBRAUCH.EBB_ID in (" & Rw("ebb_id") & ") and t_em_verbrauch.jahr =" & CInt(tbStartjahr.Value)
                        abfstring = abfstring & " and (substring(datum_ende,1,8) > '" & datum & "' or len(datum_ende) < 8 or datum_ende is null) "
                        abfstring = abfstring & " and energietraeger = " & Rw_getrennteEbb_ebbid("ent_id")
                        If cbgruppe.SelectedValue <> -1 Then abfstring = abfstring & " and t_em_energie_gruppe.gid = " & cbgruppe.SelectedValue
                        abfstring = abfstring & " GROUP BY T_EM_VERBRAUCH.JAHR,t_em_verbrauch.ebb_id,gid,kbez,t_em_zaehler.einheit,energietraeger order by t_em_verbrauch.jahr  "

                    End If
                    'hole datensatz nach ausgewählten parametern    
                    Dim dtverbrauch As DataTable = m_datasource.RunQuery(abfstring)
                    ' Only the first grouped result row is taken. Because of the year filter and
                    ' ordering, several rows appear only when ebb_id, group or unit columns
                    ' differ, and the rest are ignored.
                    If dtverbrauch.Rows.Count > 0 Then
                        Dim Rw_Verb As DataRow = dtverbrauch.Rows(0)

                        Rw_getrennteEbb_ebbid("SGMEH") = Rw_Verb("sgmeh").ToString
                        Rw_getrennteEbb_ebbid("Jahr") = Rw_Verb("jahr").ToString
                        Rw_getrennteEbb_ebbid("GrpID") = Rw_Verb("gid").ToString
                        Rw_getrennteEbb_ebbid("KBEZ") = Rw_Verb("kbez").ToString
                        Rw_getrennteEbb_ebbid("Einheit") = Rw_Verb("Einheit").ToString
                        Rw_getrennteEbb_ebbid("Faktor") = Rw_Verb("Faktor")
                        Rw_getrennteEbb_ebbid("Umrechnungseinheit") = Rw_Verb("Umrechnungseinheit")


                        ' Adds this quantity to the carrier's running total by removing and
                        ' re-adding the entry. Example: carrier 5 holds 100 and this row brings
                        ' 40, so the stored value becomes 140.
                        If Summe2020.ContainsKey(CInt(Rw_Verb("energietraeger"))) Then
                            Dim wert = Summe2020.Item(CInt(Rw_Verb("energietraeger")))
                            Summe2020.Remove(CInt(Rw_Verb("energietraeger")))
                            Dim wert2 As Double = wert + Rw_Verb("sgmeh")

                            Summe2020.Add(CInt(Rw_Verb("energietraeger")), wert2)
                        Else
                            Summe2020.Add(CInt(Rw_Verb("energietraeger")), Rw_Verb("sgmeh"))
                        End If
                    Else
                        ' Without data, quantity 0 and empty texts are stored, so the sheet still
                        ' lists the energy and its KBEZ matches no group abbreviation later.
                        Rw_getrennteEbb_ebbid("SGMEH") = 0
                        Rw_getrennteEbb_ebbid("Jahr") = ""
                        Rw_getrennteEbb_ebbid("GrpID") = ""
                        Rw_getrennteEbb_ebbid("KBEZ") = ""
                        Rw_getrennteEbb_ebbid("Einheit") = ""
                        Rw_getrennteEbb_ebbid("Faktor") = ""
                        Rw_getrennteEbb_ebbid("Umrechnungseinheit") = ""
                    End If

                Next

                'gesamtwerte in dictionary/datatable speichern für summenblatt
                Dim lEnergieTraeger As List(Of String) = New List(Of String)

                Dim SummeJeGruppe As Dictionary(Of Integer, Double) = New Dictionary(Of Integer, Double)
                ' Without a group filter, each energy is written as its own line from row 2 down,
                ' and row 1 is left for the headers.
                If cbgruppe.SelectedValue = -1 Then
                    Dim row = 2
                    For Each Rw_daten As DataRow In dtgruppenengebbt.Rows

                        cell(row, 1) = Rw_daten("name").ToString
                        cell(row, 2) = Rw_daten("sgmeh").ToString
                        cell(row, 3) = Rw_daten("einheit").ToString
                        cell(row, 4) = Rw_daten("jahr").ToString
                        If cbEinheit.SelectedValue <> -1 Then
                            ' Conversion columns are filled only for energies that have a unit
                            ' entry from the left join.
                            If IsNumeric(Rw_daten("einheiten_ent_id")) Then
                                cell(row, 5) = Rw_daten("faktor")
                                ' Example: quantity 250 with factor 3.6 writes 900 into column 6.
                                ' A zero quantity writes 0 without multiplying.
                                If Rw_daten("sgmeh") <> 0 Then cell(row, 6) = Rw_daten("sgmeh") * Rw_daten("faktor") Else cell(row, 6) = 0
                                cell(row, 7) = Rw_daten("umrechnungseinheit")

                                ' The headers for the conversion columns are set only while the
                                ' first data line is being written.
                                If row = 2 Then
                                    cell(1, 6) = "Menge * faktor"
                                    cell(1, 7) = "Umrechnungseinheit"
                                End If

                            End If
                        End If

                        row = row + 1
                    Next

                    Spaltenueberschriften(cell)


                    blattformatierung(sheet, cell)
                    'Beim letzten Mal Blatt Summe hinuzfügen und füllen

                    If excelrowcount = dtEbb.Rows.Count - 1 Then
                        ' excelrowcount equals Rows.Count - 1 only on the last dtEbb row, so the
                        ' closing summary sheet for the final group is added here. Group changes
                        ' earlier in the loop are handled at the top.
                        If chkSumme.Checked = True Then
                            SummenblattAddLetzte(dtEbb, Rw, dtgruppenengebbt, Typ_Old, excel, book, sheet, cell, Typid, Summe2020, sheetcount)
                        End If
                    End If


                Else
                    'hier erst kbez suchen, add findet auch zusammengefährte ebb e.g. ZRe2 auch Zre2+ZvBel
                    'Vorgehen: feststellen der kbez innerhalb gruppe, dann erst gruppe durchgehen und jeweils mengen dazuaddieren
                    'kbez, sgmeh, einheit
                    Dim abfstring As String = "select distinct kbez from t_em_energie_gruppe where gid=" & cbgruppe.SelectedValue
                    ' With a group filter, one line is written per distinct abbreviation in that
                    ' group, and matching energies are summed into it.
                    Dim dt_alle_kbez As DataTable = m_datasource.RunQuery(abfstring)

                    Dim dic_abk_langbez As Dictionary(Of String, String) = New Dictionary(Of String, String)
                    ' Maps each abbreviation to its long name. Item throws for an abbreviation
                    ' missing from the map, which ends the export through the Catch.
                    dic_abk_langbez = GetDicAbkLangbez()


                    Dim row = 2
                    For Each Rw_daten As DataRow In dt_alle_kbez.Rows

                        SummeJeGruppe.Clear()
                        Dim summe_sgmeh As Double = 0
                        Dim lst_list_faktor As List(Of Double) = New List(Of Double)
                        For Each Rw_in_ebb_untergruppe As DataRow In dtgruppenengebbt.Rows
                            ' Only energies whose fetched KBEZ equals the current abbreviation
                            ' contribute. Entries left empty for lack of data drop out here.
                            If Rw_in_ebb_untergruppe("kbez") = Rw_daten("kbez") Then

                                ' The running sum is stored per group id. With a single gid filter
                                ' all matches share one key, so summe_sgmeh ends as the total over
                                ' all matching energies.
                                If SummeJeGruppe.ContainsKey(CInt(Rw_in_ebb_untergruppe("grpid"))) Then
                                    summe_sgmeh = SummeJeGruppe.Item(CInt(Rw_in_ebb_untergruppe("grpid"))) + Rw_in_ebb_untergruppe("sgmeh")
                                Else
                                    summe_sgmeh = Rw_in_ebb_untergruppe("sgmeh")
                                End If
                                SummeJeGruppe.Remove(CInt(Rw_in_ebb_untergruppe("grpid")))
                                SummeJeGruppe.Add(CInt(Rw_in_ebb_untergruppe("grpid")), summe_sgmeh)

                                If cbEinheit.SelectedValue <> -1 Then

                                    ' Column 5 shows the factor when every earlier match used this
                                    ' same one. Example: factors 2.0 then 3.0; on the 3.0 match
                                    ' the list holds only 2.0, so the cell reads "versch.
                                    ' Faktoren".
                                    If lst_list_faktor.Contains(CDbl(Rw_in_ebb_untergruppe("faktor"))) AndAlso lst_list_faktor.Count = 1 Then
                                        cell(row, 5) = Rw_in_ebb_untergruppe("faktor")
                                    Else
                                        If lst_list_faktor.Count > 0 Then
                                            cell(row, 5) = "versch. Faktoren"
                                        End If

                                    End If
                                    If Not lst_list_faktor.Contains(CDbl(Rw_in_ebb_untergruppe("faktor"))) Then lst_list_faktor.Add(CDbl(Rw_in_ebb_untergruppe("faktor")))
                                    ' Reads the cell's current value and adds quantity times
                                    ' factor, so column 6 accumulates over all matches of the
                                    ' abbreviation.
                                    If Rw_in_ebb_untergruppe("sgmeh") <> 0 Then cell(row, 6) = cell(row, 6).value + Rw_in_ebb_untergruppe("sgmeh") * Rw_in_ebb_untergruppe("faktor") Else cell(row, 6) = 0
                                    cell(row, 7) = Rw_in_ebb_untergruppe("umrechnungseinheit")

                                    If row = 2 Then
                                        cell(1, 6) = "Menge * faktor"
                                        cell(1, 7) = "Umrechnungseinheit"
                                    End If
                                End If
                            End If
                        Next

                        ' The label "long name / abbreviation" is always written. The quantity is
                        ' written only if some energy matched.
                        If Not SummeJeGruppe.Count = 0 Then
                            cell(row, 1) = dic_abk_langbez.Item(Rw_daten("kbez")) & " / " & Rw_daten("kbez").ToString
                            cell(row, 2) = summe_sgmeh
                        Else
                            cell(row, 1) = dic_abk_langbez.Item(Rw_daten("kbez")) & " / " & Rw_daten("kbez").ToString
                        End If


                        row = row + 1
                    Next

                    'kopf überschriften hinzufügen
                    cell(1, 1) = "Grupppe(Abk.) " & cbgruppe.Text
                    ' Headers for the filtered layout are written here directly, while the
                    ' unfiltered layout uses Spaltenueberschriften.
                    cell(1, 2) = "Menge"
                    cell(1, 3) = "Einheit"

                    ' Only columns A to D are auto-fitted in this branch. The unfiltered branch
                    ' formats the sheet through blattformatierung.
                    sheet.columns("A:D").EntireColumn.Autofit()
                End If

                ' Both counters advance once per dtEbb row: Typid feeds the next sheet index and
                ' excelrowcount feeds the last-row check.
                excelrowcount = excelrowcount + 1
                Typid = Typid + 1
            Next

            ' The form is raised to the top so the confirmation appears above the Excel window. It
            ' then returns to the state chosen in chkVordergrund.
            Me.TopMost = True
            MsgBox("Export erfolgreich.", MsgBoxStyle.Information)
            Me.TopMost = chkVordergrund.Checked


        Catch ex As Exception
            ' ex.Message is appended to the text so the user sees the cause, which may be a COM or
            ' SQL error.
            MsgBox("Fehler beim Excelexport " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Sub
End Class
