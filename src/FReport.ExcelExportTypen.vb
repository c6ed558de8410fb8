' Exports consumption totals per energy source to a live Excel workbook, with one sum sheet for
' each run of consecutive rows that share a type group, and also starts the building-pool report.
' ExcelExportTypen walks the type rows in order, queries each energy source's consumption for the
' start year, and adds it to a dictionary keyed by source ID. When the type group changes,
' SummenblattAdd writes the finished group and the dictionary is cleared; after the last row,
' SummenblattAddLetzte writes the final group. Both sheet writers share Spaltenueberschriften,
' blattformatierung and ExcelBlattname, and ExcelBlattname records truncated names in m_blattname,
' which the export clears first. Rows must arrive grouped by typgruppe, because a group that
' reappears later gets a second sum sheet.
Imports TORTERIO.XMLStructure

Partial Public Class FReport
    Inherits System.Windows.Forms.Form

#Region "Energieträger Gebäudepool"

    ''' <summary>
    ''' Runs the whole export. Any exception, including one rethrown by the sheet writers, ends it
    ''' with a message box, and the Excel instance stays open with whatever was written so far.
    ''' </summary>
    Private Sub ExcelExportTypen(dtEbb As DataTable, EbbTyp As Boolean)
        Try

            Dim xlApp As Object
            Dim xlMappe As Object
            Dim xlBlatt As Object
            Dim xlZelle As Object

            ' Late binding through CreateObject needs Excel installed. The instance is shown and
            ' left running, and nothing here closes or releases it.
            xlApp = CreateObject("Excel.Application")
            xlApp.Visible = True
            xlApp.Workbooks.Add()
            xlMappe = xlApp.Workbooks(1)
            xlBlatt = xlApp.Worksheets(1)
            xlZelle = xlBlatt.Range("A1")


            Dim monat As String, tag As String
            ' Pads to two digits: month 3 gives one "0" plus "3", so "03"; day 12 gets no padding.
            monat = New String("0"c, 2 - Now.Month.ToString.Length)
            monat &= Now.Month.ToString
            tag = New String("0"c, 2 - Now.Day.ToString.Length)
            tag &= Now.Day.ToString

            ' datum has the form yyyyMMdd so that it compares as text against the first eight
            ' characters of datum_ende in the queries below.
            Dim datum As String = Now.Year.ToString & monat & tag

            Dim summe_sgmeh As New Dictionary(Of Integer, Double)
            Dim dtVerbrauch As New DataTable
            Dim vergleich As String = ""
            Dim AnzahlSummeBlaetter As Integer = 0
            ' Clearing the recorded names keeps an earlier export from forcing index suffixes onto
            ' this run's sheet names.
            m_blattname.Clear()
            Dim richtig As Integer = 0
            Dim LetztesBlatt As Integer = 1
            For Each drEbb As DataRow In dtEbb.Rows
                ' The source list is reloaded for every type row, so each row starts from a fresh
                ' table whose added columns hold only this row's values. The sum sheets read only
                ' name and ent_id from it.
                Dim selectverbrauch As String = "select name, ent_id from t_em_energie"
                dtVerbrauch = m_datasource.RunQuery(selectverbrauch)

                dtVerbrauch.Columns.Add("SGMEH")
                dtVerbrauch.Columns.Add("Jahr")
                dtVerbrauch.Columns.Add("GrpID")
                dtVerbrauch.Columns.Add("KBEZ")
                dtVerbrauch.Columns.Add("Einheit")
                dtVerbrauch.Columns.Add("Faktor")
                dtVerbrauch.Columns.Add("Umrechnungseinheit")

                ' On a group change, the totals gathered so far belong to the previous group
                ' (vergleich), so they are written to sheet AnzahlSummeBlaetter + 1 before being
                ' cleared. The first row skips this because vergleich is still empty.
                If drEbb.Item("typgruppe").ToString <> vergleich AndAlso vergleich <> String.Empty Then
                    Me.SummenblattAdd(dtEbb, drEbb, dtVerbrauch, vergleich, xlApp, xlMappe, xlBlatt, xlZelle, AnzahlSummeBlaetter + 1, summe_sgmeh, AnzahlSummeBlaetter, False)
                    AnzahlSummeBlaetter += 1
                    summe_sgmeh.Clear()
                End If

                vergleich = drEbb.Item("typgruppe").ToString

                For Each drVerbrauch As DataRow In dtVerbrauch.Rows
                    Dim verbrauch As String = ""
                    ' With a unit chosen, the query joins the unit table, filters by eid and
                    ' returns that unit's factor and name. Otherwise, constants 1 fill faktor and
                    ' umrechnungseinheit so that both branches return the same columns.
                    If cbEinheit.SelectedValue <> -1 Then
                        verbrauch = " select Sum(T_EM_VERBRAUCH.GMEH) AS SGMEH, T_EM_VERBRAUCH.JAHR,t_em_verbrauch.ebb_id,gid,kbez,t_em_zaehler.einheit,t_em_energie_einheiten.faktor,t_em_energie_einheiten.einheit as umrechnungseinheit,energietraeger  "
                        verbrauch += " FROM T_EM_VERBRAUCH  "
                        verbrauch += " INNER JOIN T_EM_ZAEHLER ON T_EM_VERBRAUCH.ZAEHLER_ID = T_EM_ZAEHLER.ZAEHLER_ID "
                        verbrauch += " left join t_em_energie_gruppe on t_em_energie_gruppe.ent_id = t_em_zaehler.energietraeger"
                        verbrauch += " left join t_em_energie_einheiten on t_em_energie_einheiten.ent_id = t_em_zaehler.energietraeger "
                        ' ebb_id is placed inside an IN list, so a comma-separated value selects
                        ' several buildings. Integer.Parse throws on a non-numeric start year, and
                        ' the outer Catch reports it.
                        verbrauch += " WHERE T_EM_VERBRAUCH.EBB_ID in (" & drEbb.Item("ebb_id") & ") and t_em_verbrauch.jahr =" & Integer.Parse(tbStartjahr.Text)
                        ' Keeps meters whose end date is after today or that lack a full
                        ' eight-character end date. A meter whose datum_ende starts with today's
                        ' datum or an earlier one is excluded.
                        verbrauch += " and (substring(datum_ende,1,8) > '" & datum & "' or len(datum_ende) < 8 or datum_ende is null) "
                        verbrauch += " and energietraeger = " & drVerbrauch("ent_id")


                        ' A selection of -1 means no group filter, so meters of every group count.
                        If cbgruppe.SelectedValue <> -1 Then
                            verbrauch += " and t_em_energie_gruppe.gid = " & cbgruppe.SelectedValue
                        End If
                        verbrauch += " and eid=" & cbEinheit.SelectedValue

                        verbrauch += " GROUP BY T_EM_VERBRAUCH.JAHR,t_em_verbrauch.ebb_id,gid,kbez,t_em_zaehler.einheit,t_em_energie_einheiten.faktor,t_em_energie_einheiten.einheit,energietraeger order by t_em_verbrauch.jahr  "
                    Else
                        verbrauch = " select Sum(T_EM_VERBRAUCH.GMEH) AS SGMEH, T_EM_VERBRAUCH.JAHR,t_em_verbrauch.ebb_id,gid,kbez,t_em_zaehler.einheit,1 as faktor,1 as umrechnungseinheit,energietraeger"
                        verbrauch += " FROM T_EM_VERBRAUCH  "
                        verbrauch += " INNER JOIN T_EM_ZAEHLER ON T_EM_VERBRAUCH.ZAEHLER_ID = T_EM_ZAEHLER.ZAEHLER_ID "
                        verbrauch += " left join t_em_energie_gruppe on t_em_energie_gruppe.ent_id = t_em_zaehler.energietraeger"
                        verbrauch += " WHERE T_EM_VERBRAUCH.EBB_ID in (" & drEbb.Item("ebb_id") & ") and t_em_verbrauch.jahr =" & Integer.Parse(tbStartjahr.Text)
                        verbrauch += " and (substring(datum_ende,1,8) > '" & datum & "' or len(datum_ende) < 8 or datum_ende is null) "
                        verbrauch += " and energietraeger = " & drVerbrauch("ent_id")

                        If cbgruppe.SelectedValue <> -1 Then
                            verbrauch += " and t_em_energie_gruppe.gid = " & cbgruppe.SelectedValue
                        End If
                        verbrauch += " GROUP BY T_EM_VERBRAUCH.JAHR,t_em_verbrauch.ebb_id,gid,kbez,t_em_zaehler.einheit,energietraeger order by t_em_verbrauch.jahr  "
                    End If


                    Dim dtVerbrauchWerte As DataTable = m_datasource.RunQuery(verbrauch)

                    ' Every result row is summed; the detail columns keep the values of the last
                    ' row. Rows of another group repeat the same consumption and are skipped.
                    If dtVerbrauchWerte.Rows.Count > 0 Then
                        For Each drNew As DataRow In dtVerbrauchWerte.Rows
                        If drNew("gid").ToString <> dtVerbrauchWerte.Rows(0)("gid").ToString Then Continue For

                        drVerbrauch("SGMEH") = drNew("sgmeh").ToString
                        drVerbrauch("Jahr") = drNew("jahr").ToString
                        drVerbrauch("GrpID") = drNew("gid").ToString
                        drVerbrauch("KBEZ") = drNew("kbez").ToString
                        drVerbrauch("Einheit") = drNew("Einheit").ToString
                        drVerbrauch("Faktor") = drNew("Faktor")
                        drVerbrauch("Umrechnungseinheit") = drNew("Umrechnungseinheit")

                        ' Removing and re-adding updates the running total for this source, while
                        ' the first hit for a source simply adds it. Example: 120 and then 30 for
                        ' source 5 leave 150 under key 5.
                        If summe_sgmeh.ContainsKey(CInt(drNew.Item("energietraeger"))) Then
                            Dim Summe As Double = summe_sgmeh.Item(CInt(drNew.Item("energietraeger")))
                            summe_sgmeh.Remove(CInt(drNew.Item("energietraeger")))
                            Dim sgmeh As Double = Summe + drNew("sgmeh")
                            summe_sgmeh.Add(CInt(drNew.Item("energietraeger")), sgmeh)
                        Else
                            summe_sgmeh.Add(CInt(drNew.Item("energietraeger")), CDbl(drNew("sgmeh")))
                        End If
                        Next
                    Else
                        ' With no consumption, the source row gets 0 and empty details, and
                        ' summe_sgmeh gets no key for it, so its cell on the sum sheet stays
                        ' blank.
                        drVerbrauch("SGMEH") = 0
                        drVerbrauch("Jahr") = ""
                        drVerbrauch("GrpID") = ""
                        drVerbrauch("KBEZ") = ""
                        drVerbrauch("Einheit") = ""
                        drVerbrauch("Faktor") = ""
                        drVerbrauch("Umrechnungseinheit") = ""
                    End If
                Next

                Dim liste As New List(Of String)
                Dim neueliste As New Dictionary(Of Integer, Double)
                ' richtig equals Count - 1 only on the last row, where the final group's sum
                ' sheet is written.
                If richtig = dtEbb.Rows.Count - 1 Then
                    Me.SummenblattAddLetzte(dtEbb, drEbb, dtVerbrauch, vergleich, xlApp, xlMappe, xlBlatt, xlZelle, AnzahlSummeBlaetter, summe_sgmeh, 0)
                End If
                richtig += 1
                LetztesBlatt += 1

            Next

            TopMost = True
            MsgBox("Export erfolgreich", MsgBoxStyle.Information)
            TopMost = chkVordergrund.Checked

        Catch ex As Exception
            MsgBox("Fehler beim Excelexport " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Writes one group's per-source totals to a sum sheet and returns the sheet index used; an
    ''' exception is passed on to the caller.
    ''' </summary>
    Private Function SummenblattAdd(dtEbb As DataTable, drEbb As DataRow, dtent As DataTable, typaenderung As String, xlApp As Object, xlMappe As Object, _
                                                              xlBlatt As Object, xlZelle As Object, ByVal i As Integer, summe_sgmeh As Dictionary(Of Integer, Double), AnzahlSummeBlaetter As Integer, LetztesBlatt As Boolean) As Integer
        Try

            ' Indexes up to 3 reuse sheets that the new workbook is expected to already hold.
            ' Beyond that, a sheet is appended after the last one, and its index is taken from the
            ' sheet count.
            If i > 3 Then
                xlApp.Worksheets.Add(Type.Missing, xlMappe.Worksheets(xlMappe.Worksheets.Count))
                i = xlMappe.Worksheets.Count
            End If
            xlBlatt = xlApp.Worksheets(i)
            xlBlatt.Activate()
            xlZelle = xlBlatt.Range("A1")

            ' Row 1 is kept free for the headers written afterwards. Each source gets one row in
            ' the order of dtent, with its total in column B only when summe_sgmeh holds that
            ' source.
            Dim z As Integer = 2
            For Each dr As DataRow In dtent.Rows
                xlZelle(z, 1) = dr.Item("name").ToString
                If summe_sgmeh.ContainsKey(CInt(dr.Item("ent_id"))) Then
                    xlZelle(z, 2) = summe_sgmeh.Item(CInt(dr.Item("ent_id")))
                End If
                z += 1
            Next
            Me.Spaltenueberschriften(xlZelle)
            Me.blattformatierung(xlBlatt, xlZelle)
            ' i also becomes the key under which ExcelBlattname records a truncated name.
            Me.ExcelBlattname(xlBlatt, "Summe - " & typaenderung, i)
            Return i
        Catch ex As Exception
            Throw
        End Try
    End Function

    Private Function SummenblattAddLetzte(dtEbb As DataTable, drEbb As DataRow, dtent As DataTable, typaenderung As String, xlApp As Object, xlMappe As Object, _
                                                             xlBlatt As Object, xlZelle As Object, ByVal i As Integer, summe_sgmeh As Dictionary(Of Integer, Double), AnzahlSummeBlaetter As Integer) As Integer
        Try
            ' The sheet written is i + AnzahlSummeBlaetter + 1, and a sheet is appended first once
            ' i + AnzahlSummeBlaetter reaches 3. Example: i = 0 with no earlier sum sheets writes
            ' sheet 1 and appends nothing.
            If i + AnzahlSummeBlaetter >= 3 Then
                xlApp.Worksheets.Add(Type.Missing, xlMappe.Worksheets(xlMappe.Worksheets.Count))
                xlBlatt = xlApp.Worksheets(i)

            End If
            xlBlatt = xlApp.Worksheets(i + AnzahlSummeBlaetter + 1)
            xlBlatt.Activate()
            xlZelle = xlBlatt.Range("A1")

            Dim z As Integer = 2
            For Each dr As DataRow In dtent.Rows
                xlZelle(z, 1) = dr.Item("name").ToString
                If summe_sgmeh.ContainsKey(CInt(dr.Item("ent_id"))) Then
                    xlZelle(z, 2) = summe_sgmeh.Item(CInt(dr.Item("ent_id")))
                End If
                z += 1
            Next
            Me.Spaltenueberschriften(xlZelle)
            Me.blattformatierung(xlBlatt, xlZelle)
            Me.ExcelBlattname(xlBlatt, "Summe - " & typaenderung, i + 1)
            Return i
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Errors are swallowed, so a formatting problem does not stop the export.
    ''' </summary>
    Public Shared Sub blattformatierung(ByVal xlblatt As Object, ByVal xlzelle As Object)

        Try

            xlblatt.Columns("A:I").Select()
            xlblatt.Columns("A:I").EntireColumn.AutoFit()
            xlzelle(1, 1).select()
        Catch ex As Exception

        End Try

    End Sub
    Private Sub Spaltenueberschriften(ByVal xlzelle As Object)
        Try

            ' These headers fill row 1 above the data rows that start at row 2.
            xlzelle(1, 1) = "Energieträger"
            xlzelle(1, 2) = "Menge"
            xlzelle(1, 3) = "Einheit"
            xlzelle(1, 4) = "Jahr"
        Catch ex As Exception

        End Try
    End Sub
    Private Sub ExcelBlattname(ByVal xlBlatt As Object, ByVal Blattbezeichnung As String, ByVal idx As Integer)
        Try

            ' Example: a 35-character label is first recorded as its 27-character prefix and keeps
            ' its full text. A later label with the same prefix becomes that prefix plus idx, say
            ' "4", giving 28 characters, which is then used unshortened below.
            If Blattbezeichnung.ToString.Length > 27 Then
                If m_blattname.ContainsValue(Blattbezeichnung.Substring(0, 27)) Then
                    Blattbezeichnung = Blattbezeichnung.Substring(0, 27) & CStr(idx)
                Else
                    m_blattname.Add(idx, Blattbezeichnung.Substring(0, 27))
                End If
            Else
                ' Dictionary.Add throws when idx is already recorded. The empty Catch then leaves
                ' the sheet with its previous name.
                m_blattname.Add(idx, Blattbezeichnung)
            End If

            Dim name As String = ""
            ' Cutting at 27 and appending "..." yields 30 characters, within Excel's 31-character
            ' limit for sheet names.
            If Blattbezeichnung.Length >= 30 Then
                name = Blattbezeichnung.Substring(0, 27) & "..."
            Else
                name = Blattbezeichnung
            End If

            ' Slash, backslash and colon, which Excel rejects in sheet names, become hyphens.
            name = name.Replace("/", "-")
            name = name.Replace("\", "-")
            name = name.Replace(":", "-")
            xlBlatt.Name = name

        Catch ex As Exception

        End Try
    End Sub

    Private Sub cmdReportAlleBereiche_Click(sender As Object, e As EventArgs) Handles cmdReportAlleBereiche.Click
        ' The report call is logged first and then handed entirely to
        ' Energietraeger.cmdReportGebaeudepool with the form's current selections.
        TORTERIO.BLL.Trace.WriteLog(m_datasource, TORTERIO.SessionService.Get("UID", 0), "RKV-View", "Energiemanagement", "Report Show", "Energieträger Gebäudepool", String.Empty, True)
        Dim bereich As New Energietraeger
        bereich.cmdReportGebaeudepool("G", m_datasource, CInt(tbStartjahr.Value.ToString), CInt(tbendjahr.Value.ToString), cbgruppe.SelectedValue, cbEinheit.SelectedValue, CInt(tbhgtbasis.Value.ToString), m_EbbID, cbEmission.SelectedValue, "")
        ' The form is held on top while the message shows and is then returned to the foreground
        ' setting of chkVordergrund.
        TopMost = True
        MsgBox("Report erfolgreich.")
        TopMost = chkVordergrund.Checked
    End Sub

#End Region

End Class
