' Builds an Excel detail report of energy consumption and costs per supplier, building, meter and
' year, for a chosen set of energy carriers, buildings and years. The report method first works
' out which carriers to include, either from a selection dialog or from a stored group. It then
' runs one grouped query and, for each result row, runs further count and detail-sum queries. The
' values go into a two-dimensional array read from the first sheet of an Excel template, and the
' array is written back to the sheet in a single assignment. ToIdList checks and normalises every
' comma-separated ID list before it is placed in a SQL IN clause, and Excel is driven through late
' binding via CreateObject.
#Region "Imports"

Imports System
Imports System.IO
Imports System.Data
Imports System.Math

Imports TORTERIO.PlugInLib
Imports TORTERIO.XMLStructure

#End Region

Partial Public Class Energietraeger

#Region "Class-Wide Fields"

#End Region

    ''' <summary>
    ''' Returns True after the report has been built, or False when the dialog is cancelled or any
    ''' exception occurs. GruppenID and EinheitenID use -1 to mean "no group" and "no unit
    ''' conversion".
    ''' </summary>
    Public Function cmdReportEnergietraegerDetail(ByVal ds As TORTERIODataSource, ByVal Startjahr As Integer, _
                                          ByVal Endjahr As Integer, ByVal GruppenID As Integer, _
                                          ByVal EinheitenID As Integer, ByVal basisjahr As Integer, _
                                          ByVal EbbID As String, ByVal EmissionsID As Integer) As Boolean
        ' Every failure is shown as a message box and turns into False. This includes the
        ' FormatException from ToIdList and a Rows(0) lookup on an empty result.
        Try

            ' The rest of the method reads the group, unit, building and dataset values from these
            ' fields rather than from the parameters.
            m_ds = ds
            m_startjahr = Startjahr
            m_endjahr = Endjahr
            m_hgtbasisjahr = basisjahr
            m_gruppenID = GruppenID
            m_einheitenID = EinheitenID
            m_emissionsID = EmissionsID
            m_ebbids = EbbID

            Dim multipleEntid As String = ""
            Dim gruppenName As String = ""
            Dim einheitenName As String = ""
            Dim energieGruppeList As New Dictionary(Of Integer, String)

            Dim progressForm As New FProgress()

            ' Without a group, the user picks the carriers in a dialog, and group and unit names
            ' stay empty so their header cells are not written.
            If m_gruppenID = -1 Then ' Dialog anzeigen und die Liste mit Energieträger abfragen
                Dim f As New FEnergietraegerAuflistung(m_ds)
                If f.ShowDialog() <> Windows.Forms.DialogResult.OK Then
                    Return False
                End If
                multipleEntid = f.m_entid
            Else
                ' The carrier IDs of the group are joined with a trailing comma that is trimmed
                ' afterwards, so IDs 4 and 9 become "4,9".
                Dim q As String = "select ent_id from t_em_energie_gruppe where gid=" & m_gruppenID
                Dim tbE As DataTable = m_ds.RunQuery(q)
                For Each r As DataRow In tbE.Rows
                    multipleEntid &= r("ent_id") & ","
                Next
                multipleEntid = multipleEntid.TrimEnd(","c)

                ' Throws if no group definition has this id, and the outer Catch then reports it.
                gruppenName = m_ds.RunQuery("select name as grpname from t_em_energie_gruppe_Def where id=" & m_gruppenID).Rows(0).Item("grpname").ToString()

            End If

            If m_einheitenID <> -1 Then
                einheitenName = m_ds.RunQuery("select name as einheitenname from T_EM_ENERGIE_EINHEITEN_DEF where id=" & m_einheitenID).Rows(0).Item("einheitenname").ToString
            End If

            'Pfad zu Excel-Vorlagedatei ermitteln
            Dim xlApp As Object, _
                xlBook As Object, _
                xlTab As Object

            ' The template is looked up in the Templates folder under the plug-in application data
            ' path.
            Dim templatePath As String = System.IO.Path.Combine(PlugInManager.AppDataPath, "Templates\EnergieReportVorlageEnergieträgerDetailGebaeudepool.XLT")

            ' If the template is missing, no workbook is opened, but execution still reaches the
            ' final progress message and returns True.
            If File.Exists(templatePath) Then
                progressForm.Show()
                FReport.WriteToProgressbar(progressForm, "", "Beginn des Berichts")

                ' Late binding means Excel must be installed, and the created instance is left
                ' visible and open for the user.
                xlApp = CreateObject("Excel.Application")
                xlApp.Visible = True

                xlApp.Workbooks.Open(templatePath)
                xlBook = xlApp.Workbooks(1)
                xlTab = xlApp.Worksheets(1)
                xlTab.Range("A1")

                Dim Rows As Integer = 1
                Dim Cols As Integer = 1


                Dim sql As String = ""
                ' Sums consumption (gmeh) and cost (gmko), giving one row per supplier, building,
                ' year, carrier, meter name, heating value and meter period.
                sql &= "select T_EM_ZAEHLER.VERSORGER_ID,T_EM_VERSORGER.NAME as versorgername,t_em_ebb.typ_id,T_EM_EBB.BEZEICHNUNG,T_EM_ENERGIE.NAME as NameEnergietraeger" & vbCrLf
                sql &= ",sum(verbr.gmeh) as summe,sum(verbr.gmko) as kosten ,verbr.ebb_id,jahr,ENERGIETRAEGER,T_EM_ENERGIE.KURZBEZ,ME_VERGLEICH as tarifeinheit,T_EM_EBBTYP.TYPGRUPPE,T_EM_EBBTYP.typbezeichnung" & vbCrLf
                sql &= " ,T_EM_ENERGIE.HEIZWERT,T_EM_ZAEHLER.ZAEHLER_PERIODE,t_em_zaehler.zaehler_name" & vbCrLf
                ' The four unit-dependent fragments must all be added together: the factor column,
                ' the join, the eid filter and the extra group-by column. Otherwise the aggregate
                ' query becomes invalid or joins every unit row.
                If m_einheitenID <> -1 Then
                    sql &= ",T_EM_ENERGIE_EINHEITEN.FAKTOR as einheitenfaktor "
                End If
                sql &= "from T_EM_VERBRAUCH verbr" & vbCrLf
                sql &= "left join t_em_zaehler on t_em_zaehler.zaehler_id = verbr.zaehler_id" & vbCrLf
                sql &= "left join T_EM_VERSORGER on T_EM_ZAEHLER.VERSORGER_ID = T_EM_VERSORGER.VERSORGER_ID" & vbCrLf
                sql &= "left join T_EM_EBB on T_EM_EBB.EBB_ID = verbr.EBB_ID" & vbCrLf
                sql &= "left join T_EM_ENERGIE on T_EM_ENERGIE.ent_id = t_em_zaehler.energietraeger" & vbCrLf
                sql &= "left join T_EM_TARIF on T_EM_TARIF.TARIF_ID = T_EM_ZAEHLER.TARIF_ID" & vbCrLf
                sql &= "left join T_EM_EBBTYP on T_EM_EBBTYP.TYP_ID = T_EM_EBB.TYP_ID " & vbCrLf
                If m_einheitenID <> -1 Then
                    sql &= "left join T_EM_ENERGIE_EINHEITEN on T_EM_ENERGIE_EINHEITEN.ENT_ID = T_EM_ENERGIE.ENT_ID " & vbCrLf
                End If
                ' Both ID lists pass through ToIdList, so only numeric IDs reach the IN clauses.
                sql &= "where ENERGIETRAEGER in (" & ToIdList(multipleEntid) & ")" & vbCrLf
                sql &= " and   verbr.jahr >= '" & Startjahr & "' and  verbr.jahr <= '" & Endjahr & "'" & vbCrLf
                sql &= " and t_em_ebb.ebb_id in (" & ToIdList(m_ebbids) & ")"
                If m_einheitenID <> -1 Then
                    sql &= "and t_em_energie_einheiten.eid = " & m_einheitenID
                End If
                sql &= " group by t_em_zaehler.VERSORGER_ID,T_EM_VERSORGER.NAME,t_em_ebb.TYP_ID,T_EM_EBB.BEZEICHNUNG,T_EM_ENERGIE.NAME,verbr.EBB_ID,JAHR,ENERGIETRAEGER,T_EM_ENERGIE.KURZBEZ,ME_VERGLEICH,T_EM_EBBTYP.TYPGRUPPE,t_em_ebbtyp.typbezeichnung,T_EM_ENERGIE.HEIZWERT,T_EM_ZAEHLER.ZAEHLER_PERIODE,t_em_zaehler.zaehler_name" & vbCrLf
                If m_einheitenID <> -1 Then
                    sql &= ",T_EM_ENERGIE_EINHEITEN.FAKTOR "
                End If
                sql &= " order by jahr,T_EM_EBB.BEZEICHNUNG" & vbCrLf

                Dim tb As DataTable = m_ds.RunQuery(sql)

                'Daten übertragen 
                If tb.Rows.Count > 0 Then
                    ' The progress bar advances by one for each result row.
                    progressForm.ProgressBar1.Maximum = tb.Rows.Count
                    progressForm.ProgressBar1.Minimum = 0
                    Dim arr As Array = xlTab.UsedRange.Value2
                    ' Value2 of a multi-cell range returns a 1-based array of rows by 26 columns
                    ' (A to Z). The extra 10 rows cover the two header rows above the data, which
                    ' starts at row 3.
                    arr = xlTab.Range("A1:Z" & (tb.Rows.Count + 10).ToString & "").Value2
                    Dim startRow As Integer = 3
                    Dim startCol As Integer = 1

                    Rows = startRow : Cols = startCol

                    If gruppenName <> String.Empty Then
                        ' Row 1 holds the group name in column A and the unit name in column B.
                        arr(1, 1) = gruppenName
                    End If
                    If einheitenName <> String.Empty Then
                        arr(1, 2) = einheitenName
                    End If

                    If m_gruppenID <> -1 Then
                        ' Maps each carrier of the group to its short name for the last column.
                        ' Add throws if one ent_id has two different kbez values.
                        Dim q As String = "select distinct ent_id,kbez from t_em_energie_gruppe where gid=" & m_gruppenID
                        Dim tbEE As DataTable = m_ds.RunQuery(q)
                        For Each rEE As DataRow In tbEE.Rows
                            energieGruppeList.Add(CInt(rEE("ent_id")), CStr(rEE("kbez")))
                        Next
                    End If

                    For Each r As DataRow In tb.Rows

                        progressForm.ProgressBar1.Value = progressForm.ProgressBar1.Value + 1

                        ' Per row, columns 1 to 14 are filled in this order: supplier, type group,
                        ' type name, building, meter name, kW amount, quantity, unit, costs,
                        ' price, ratio, year, carrier, group short name.
                        arr(Rows, Cols) = r("versorgername")
                        Cols = Cols + 1

                        arr(Rows, Cols) = r("typgruppe")
                        Cols = Cols + 1

                        arr(Rows, Cols) = r("typbezeichnung")
                        Cols = Cols + 1

                        arr(Rows, Cols) = r("bezeichnung")
                        Cols = Cols + 1
                        arr(Rows, Cols) = r("zaehler_name")
                        Cols = Cols + 1

                        Dim anzAnteile As Double = 0
                        ' The AndAlso stops the comparison before a DBNull period is compared with
                        ' 365.
                        If Not IsDBNull(r("zaehler_periode")) AndAlso r("zaehler_periode") = 365 Then
                            Dim q As String = "select count(t_em_verbrauch_detail.vb_id) as cnt from t_em_verbrauch_detail left join T_EM_ARTIKEL on T_EM_ARTIKEL.ARTIKEL_ID = t_em_verbrauch_detail.ARTIKEL_ID " & vbCrLf
                            q &= "left join T_EM_VERBRAUCH on t_em_verbrauch_detail.VB_ID = T_EM_VERBRAUCH.VB_ID  " & vbCrLf
                            q &= " left join T_EM_TARIF_ARTIKEL taart on taart.ARTIKEL_ID = T_EM_VERBRAUCH_DETAIL.ARTIKEL_ID and taart.TARIF_ID = T_EM_VERBRAUCH_DETAIL.TARIF_ID" & vbCrLf
                            q &= "  where t_em_verbrauch_detail.zaehler_id in " & vbCrLf
                            q &= "(select zaehler_id from t_em_zaehler where energietraeger=" & r("energietraeger") & " and t_em_verbrauch_detail.ebb_id=" & r("ebb_id") & " and t_em_zaehler.zaehler_name='" & Replace(r("zaehler_name").ToString(), "'", "''") & "')" & vbCrLf
                            q &= " and t_em_verbrauch_detail.ebb_id=" & r("ebb_id") & " and T_EM_ARTIKEL.MENGENEINHEIT = 'kW' and lstmenge=1" & vbCrLf
                            q &= " and t_em_verbrauch.jahr='" & r("jahr") & "'"
                            anzAnteile = m_ds.RunQuery(q).Rows(0).Item("cnt")
                            ' A count of zero is raised to 1 so the kW amount below is not divided
                            ' by zero.
                            If anzAnteile = 0 Then anzAnteile = 1
                        Else

                            ' For periods other than 365, the divisor is the number of consumption
                            ' records for this meter name, building and year.
                            Dim q As String = "select count(zaehler_id) as cnt from t_em_verbrauch  where   jahr='" & r("jahr") & "' " & vbCrLf
                            q &= " and zaehler_id in (select zaehler_id from t_em_zaehler where energietraeger=" & r("energietraeger") & " and t_em_zaehler.zaehler_name='" & Replace(r("zaehler_name").ToString(), "'", "''") & "'" & vbCrLf
                            q &= " and ebb_id=" & r("ebb_id") & ") and ebb_id=" & r("ebb_id") & vbCrLf

                            anzAnteile = m_ds.RunQuery(q).Rows(0).Item("cnt")
                        End If

                        'Hole Menge aus details
                        Dim sqlDet As String = "select sum(menge) as menge from t_em_verbrauch_detail as det left join T_EM_ZAEHLER on T_EM_ZAEHLER.ZAEHLER_ID = det.ZAEHLER_ID" & vbCrLf
                        sqlDet &= " left join T_EM_ARTIKEL on T_EM_ARTIKEL.ARTIKEL_ID = det.ARTIKEL_ID left join T_EM_VERBRAUCH on det.VB_ID = T_EM_VERBRAUCH.VB_ID " & vbCrLf
                        sqlDet &= " left join T_EM_TARIF_ARTIKEL taart on taart.ARTIKEL_ID = det.ARTIKEL_ID and taart.TARIF_ID = det.TARIF_ID" & vbCrLf
                        sqlDet &= " where det.EBB_ID =" & r("ebb_id") & " and T_EM_VERBRAUCH.JAHR = '" & r("jahr") & "'" & vbCrLf
                        sqlDet &= " and T_EM_ZAEHLER.ENERGIETRAEGER = " & r("energietraeger") & " and T_EM_ARTIKEL.MENGENEINHEIT = 'kW' and lstmenge=1" & vbCrLf
                        sqlDet &= " and t_em_zaehler.zaehler_name='" & Replace(r("zaehler_name").ToString(), "'", "''") & "'"
                        ' Sums the kW detail amounts (lstmenge=1) for the same building, year,
                        ' carrier and meter name. The cell stays empty when there is no row or the
                        ' sum is NULL.
                        Dim rDd As DataRow = m_ds.GetFirstRow(sqlDet)
                        If Not rDd Is Nothing Then
                            If Not IsDBNull(rDd("menge")) Then
                                ' The kW amount is divided by the number of shares; for example,
                                ' 120 over 12 shares gives 10.
                                arr(Rows, Cols) = rDd("menge") / anzAnteile
                            End If
                        End If
                        Cols = Cols + 1

                        'Einheit: Menge/Jahr
                        If m_einheitenID <> -1 Then
                            ' With a unit, the quantity is summe / heizwert * einheitenfaktor; for
                            ' example, 1000 / 10 * 2 gives 200.
                            arr(Rows, Cols) = ((r("summe")) / r("heizwert")) * r("einheitenfaktor")
                        Else
                            arr(Rows, Cols) = r("summe")
                        End If
                        Cols = Cols + 1

                        'Tarifeinheit / Einheit 
                        If m_einheitenID <> -1 Then
                            ' The unit text is taken from the carrier's unit definition. If there
                            ' is none, it falls back to the comparison unit of the first tariff
                            ' used by any meter of that carrier.
                            Dim sqlEin As String = "select einheit from t_em_energie_einheiten where eid=" & m_einheitenID & _
                                " and ent_id=" & r("energietraeger")
                            Dim rE As DataRow = m_ds.GetFirstRow(sqlEin)
                            If rE Is Nothing Then
                                sqlEin = "select me_vergleich as einheit from t_em_tarif where tarif_id in (select tarif_id from t_em_zaehler where energietraeger=" & r("energietraeger") & ")"
                                rE = m_ds.GetFirstRow(sqlEin)
                            End If
                            If Not rE Is Nothing Then arr(Rows, Cols) = rE("einheit").ToString
                        Else
                            arr(Rows, Cols) = r("tarifeinheit")
                        End If

                        Cols = Cols + 1

                        'Gesamtkosten/Jahr
                        arr(Rows, Cols) = r("kosten")
                        Cols = Cols + 1

                        If r("summe") = 0 Then
                            ' The cell stays empty when there is no amount.
                        ElseIf m_einheitenID <> -1 Then
                            ' The price is cost divided by quantity times 100, further divided by
                            ' the heating value when a unit is chosen. For example, 12000 / 60000
                            ' * 100 gives 20.00.
                            arr(Rows, Cols) = FormatNumber((((r("kosten") / r("summe")) / r("heizwert")) * 100), 2)
                        Else
                            arr(Rows, Cols) = FormatNumber(((r("kosten") / r("summe")) * 100), 2)
                        End If

                        Cols = Cols + 1
                        If Not rDd Is Nothing AndAlso Not IsDBNull(rDd("menge")) AndAlso rDd("menge") > 0 Then
                            ' Quantity divided by the per-share kW amount; for example, 50000 /
                            ' (120 / 12) gives 5000.00.
                            arr(Rows, Cols) = FormatNumber(((r("summe") / (rDd("menge") / anzAnteile))), 2) 'Ausgabe in kWh
                        End If
                        Cols = Cols + 1

                        'Jahr
                        arr(Rows, Cols) = r("jahr")
                        Cols = Cols + 1

                        ' EnergieTraeger
                        arr(Rows, Cols) = r("nameEnergietraeger")
                        Cols = Cols + 1

                        ' Energierträger Gruppe
                        If m_gruppenID <> -1 Then
                            ' The key is the carrier of the row, and the main query only returns
                            ' carriers of this group, so the lookup finds it.
                            arr(Rows, Cols) = energieGruppeList(r("Energietraeger"))
                        End If
                        Cols = Cols + 1

                        ' The column is reset and the next row is started for the next record.
                        Cols = startCol
                        Rows = Rows + 1
                    Next


                    ' The whole array goes back to the same range in one call, which also rewrites
                    ' any template cells in that range with the values read earlier.
                    xlTab.Range("A1:Z" & (tb.Rows.Count + 10).ToString & "").Value2 = arr
                Else
                    MsgBox("Kein Ergebnis zu dem Energieträgern. ")
                End If

            End If
            ' The completion message is written whether or not the template was found or any rows
            ' were returned.
            FReport.WriteToProgressbar(progressForm, "", "Bericht fertiggestellt.")

            Return True
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Splits on commas, trims each part and skips empty parts, so " 3, ,7" becomes "3,7" and
    ''' Nothing becomes "".
    ''' </summary>
    Private Shared Function ToIdList(ByVal ids As String) As String
        Dim parts As New List(Of String)
        If ids Is Nothing Then Return ""
        For Each part As String In ids.Split(","c)
            Dim t As String = part.Trim()
            If t.Length = 0 Then Continue For
            Dim id As Long
            ' Any part that is not a whole number aborts the list with a FormatException, which is
            ' never silently dropped.
            If Not Long.TryParse(t, id) Then
                Throw New FormatException("Ungültige ID-Liste: " & ids)
            End If
            parts.Add(id.ToString())
        Next
        Return String.Join(",", parts.ToArray())
    End Function

End Class
