' Exports energy consumption and emission figures into a new, visible Excel workbook that is
' driven through late-bound COM calls. The group chosen in cbgruppe filters the data, and a value
' of -1 means all groups. Each export starts Excel and builds its SQL by string concatenation for
' m_datasource.RunQuery. It writes values cell by cell through a range anchored at A1, then
' reports success or the exception text in a message box. The dictionary helpers turn lookup
' tables into dictionaries and return Nothing when a query or conversion fails.
Partial Public Class FReport
    Inherits System.Windows.Forms.Form

    Private Sub excelExportAlleBereiche()
        Try

            Dim xlBA As Object

            ' Excel is bound late through CreateObject, so each member call on xlBA and its ranges
            ' is resolved at run time, and any failure there lands in the Catch below.
            xlBA = CreateObject("Excel.Application")
            xlBA.Visible = True
            xlBA.Workbooks.Add()
            Dim xlBlatt = xlBA.Workbooks(1)
            ' Indexing this A1-anchored range as xlzelle(row, column) addresses absolute sheet
            ' cells, e.g. xlzelle(3, 2) is B3.
            Dim xlzelle = xlBA.Worksheets(1).Range("A1")
            ' dic maps a group id to its name, and entIDs maps a group id to a comma-separated
            ' list of its ent_id values, which is later used in the IN clause.
            Dim dic As Dictionary(Of Integer, String) = New Dictionary(Of Integer, String)
            Dim entIDs As Dictionary(Of Integer, String) = New Dictionary(Of Integer, String)
            Dim conditions As String = ""
            Dim query As String = ""
            ' x is the next sheet row to write; it keeps growing across all groups, so their rows
            ' follow one another without gaps.
            Dim x As Integer = 1
            Dim dtgruppe As DataTable

            Dim strOrder As String = ""
            ' A value of -1 exports every group definition; any other value restricts the export
            ' to that single group.
            If (cbgruppe.SelectedValue <> -1) Then
                strOrder = "select * from t_em_energie_gruppe_def where id=" & cbgruppe.SelectedValue
            Else
                strOrder = "select * from t_em_energie_gruppe_def"
            End If

            dtgruppe = m_datasource.RunQuery(strOrder)
            For Each row As DataRow In dtgruppe.Rows
                ' Add throws on a repeated id, which ends the whole export through the Catch.
                dic.Add(row("id"), row("name"))
            Next
            For Each row As DataRow In dtgruppe.Rows
                conditions = ""
                Dim str As String = "select * from t_em_energie_gruppe where gid=" & row("id")
                Dim dt = m_datasource.RunQuery(str)
                ' Each member row appends its ent_id, so members 3 and 7 give "3,7"; the entry is
                ' removed and re-added because the stored string cannot be changed in place.
                For Each r As DataRow In dt.Rows
                    If entIDs.ContainsKey(row("id")) Then
                        conditions = entIDs.Item(row("id")) & "," & r("ent_id")
                    Else
                        conditions = r("ent_id")
                    End If
                    entIDs.Remove(row("id"))
                    entIDs.Add(row("id"), conditions)
                Next
                ' A group without members leaves conditions empty, and skipping it keeps an empty
                ' "in ()" clause out of the SQL.
                If conditions = "" Then Continue For


                query = " select Sum(T_EM_VERBRAUCH.GMEH) AS SGMEH, T_EM_VERBRAUCH.JAHR,t_em_zaehler.einheit"
                query += " FROM T_EM_VERBRAUCH  "
                query += " INNER JOIN T_EM_ZAEHLER ON T_EM_VERBRAUCH.ZAEHLER_ID = T_EM_ZAEHLER.ZAEHLER_ID "
                query += " left join t_em_energie_gruppe on t_em_energie_gruppe.ent_id = t_em_zaehler.energietraeger and t_em_energie_gruppe.gid = " & row("id")
                ' Integer.Parse throws on a non-numeric start year and ends the export with the
                ' error message; only this one year is summed.
                query += " WHERE energietraeger in (" & conditions & ") and t_em_verbrauch.jahr =" & Integer.Parse(tbStartjahr.Text)
                If (cbgruppe.SelectedValue <> -1) Then
                    query += " and t_em_energie_gruppe.gid = " & cbgruppe.SelectedValue
                End If
                ' Grouping by unit gives one row per year and unit, so a group whose carriers use
                ' different units produces several sheet rows.
                query += " GROUP BY T_EM_VERBRAUCH.JAHR,t_em_zaehler.einheit order by t_em_verbrauch.jahr  "

                Dim dt1 = m_datasource.RunQuery(query)
                For Each r As DataRow In dt1.Rows
                    ' The columns are group name, summed quantity, year and unit.
                    xlzelle(x, 1) = dic.Item(row("id"))
                    xlzelle(x, 2) = r("sgmeh")
                    xlzelle(x, 3) = r("jahr")
                    xlzelle(x, 4) = r("einheit")
                    x += 1
                Next
            Next
            MsgBox("Export erfolgreich", MsgBoxStyle.Information)
        Catch ex As Exception
            MsgBox("Fehler beim Export:" & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Writes a totals row. Each summe value goes into every second column starting at B, so three
    ''' rows land in B, D and F. The row is labelled in column A and set bold from A to Q. Any
    ''' exception is swallowed and leaves a partial row.
    ''' </summary>
    Private Sub ExcelAusgabeGesamt(ByVal dtsumme As DataTable, ByVal xlBlatt As Object, ByVal xlzelle As Object, ByVal idxLetzteZeile As Integer, ByVal Letztespalte As String)
        Try
            Dim idxSpalte As Integer = 2
            For Each row As DataRow In dtsumme.Rows
                xlzelle(idxLetzteZeile, idxSpalte) = FormatNumber(row("summe"), 2)
                idxSpalte = idxSpalte + 2
            Next
            xlzelle(idxLetzteZeile, 1) = "Gesamt"
            ' xlzelle is reassigned to the row range here, so all cell writes through the anchor
            ' must come before this line.
            xlzelle = xlBlatt.range("A" & idxLetzteZeile & ":Q" & idxLetzteZeile)
            xlzelle.Select()
            xlzelle.Font.Bold = True
            xlzelle = xlBlatt.range("A1")
            xlzelle.select()
        Catch ex As Exception

        End Try



    End Sub
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        m_ebbTypIDs.Clear()
        m_ebbIDs.Clear()
        Me.Close()

    End Sub
    ''' <summary>
    ''' Pairs the comma-separated short names (kbez) of the selected group with its long names
    ''' (lbez) by position, so "A,B" and "Alpha,Beta" give A→Alpha and B→Beta. Returns Nothing if
    ''' the group has no row, if lbez has fewer parts than kbez, or if a short name repeats.
    ''' </summary>
    Private Function GetDicAbkLangbez() As Dictionary(Of String, String)
        Try
            Dim dicAbkLangbez As Dictionary(Of String, String) = New Dictionary(Of String, String)
            Dim str As String = "select kbez,lbez from t_em_energie_gruppe_def where id = " & cbgruppe.SelectedValue
            Dim dtAbkLangBez As DataTable = m_datasource.RunQuery(str)
            Dim kbez As String = dtAbkLangBez.Rows(0).Item("kbez")
            Dim lbez As String = dtAbkLangBez.Rows(0).Item("lbez")
            Dim kbezarr = kbez.ToString.Split(",")
            Dim lbezarr = lbez.ToString.Split(",")

            ' The loop is driven by kbez, so any surplus lbez parts are ignored.
            For count As Integer = 0 To kbezarr.Length - 1
                dicAbkLangbez.Add(kbezarr(count), lbezarr(count))
            Next

            Return dicAbkLangbez
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Shared, so it needs the data source passed in; maps typgruppe to typ_id for rows whose
    ''' typgruppe equals typbezeichnung, and returns Nothing on any failure, including a repeated
    ''' typgruppe.
    ''' </summary>
    Public Shared Function GetDicEbbTypen(ds As TORTERIO.XMLStructure.TORTERIODataSource) As Dictionary(Of String, String)
        Try
            Dim dicEbbTypen As Dictionary(Of String, String) = New Dictionary(Of String, String)

            Dim str = "select * from t_em_ebbtyp where typgruppe=typbezeichnung"
            Dim dt As DataTable = ds.RunQuery(str)
            For Each dr As DataRow In dt.Rows
                dicEbbTypen.Add(dr("typgruppe"), dr("typ_id"))
            Next


            Return dicEbbTypen
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Maps each ebb_id to its typ_id; errors fall through the empty Catch to the Return Nothing
    ''' after the Try.
    ''' </summary>
    Private Function GetDicEbbID2Typen() As Dictionary(Of String, String)
        Try
            Dim dicEbbID2Typen As Dictionary(Of String, String) = New Dictionary(Of String, String)

            Dim str = "select ebb_id, typ_id from t_em_ebb  "
            Dim dt As DataTable = m_datasource.RunQuery(str)
            For Each dr As DataRow In dt.Rows
                dicEbbID2Typen.Add(dr("ebb_id"), dr("typ_id"))
            Next


            Return dicEbbID2Typen
        Catch ex As Exception

        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Builds an emission table with the years across row 1 from column B. It writes one row per
    ''' carrier name when all groups are chosen, or one row per short name kbez when a group is
    ''' selected. Each cell holds summed consumption divided by 1000 times the emission factor, and
    ''' a totals row per year follows.
    ''' </summary>
    Private Sub cmdEmission_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEmission.Click
        Try
            Dim xlBA As Object
            xlBA = CreateObject("Excel.Application")
            xlBA.Visible = True
            xlBA.Workbooks.Add()
            Dim xlBlatt2 = xlBA.Workbooks(1)
            Dim xlBlatt = xlBA.Worksheets(1)
            Dim xlzelle = xlBlatt.Range("A1")
            Dim idxSpalteRohdata As Integer = 2
            Dim idxSpalte As Integer = 2
            Dim liste As List(Of String) = New List(Of String)
            Dim liste2 As List(Of String) = New List(Of String)
            Dim dicspalte As Dictionary(Of Integer, String) = New Dictionary(Of Integer, String)
            Dim dicjahre As Dictionary(Of Integer, Double) = New Dictionary(Of Integer, Double)
            Dim dt As DataTable = New DataTable()
            ' dicSummen accumulates the emission per year over all rows and fills the totals row
            ' at the end.
            Dim dicSummen As Dictionary(Of String, Double) = New Dictionary(Of String, Double)
            If (cbgruppe.SelectedValue = -1) Then
                Dim squery = "select sum(gmeh)/1000 as summe,c.jahr,[name],a.ent_id,d.kbez,gid ,energietraeger,faktor,sum(gmeh)/1000*faktor as ergebnis from t_em_energie a left join t_em_zaehler b on a.ent_id = b.energietraeger left join t_em_verbrauch c on b.zaehler_id = c.zaehler_id "
                ' Rows missing a name, carrier, year or factor are excluded; ordering by year
                ' makes the year columns come out in ascending order.
                squery += " left join t_em_energie_gruppe d on d.ent_id = b.energietraeger and gid=" & cbgruppe.SelectedValue & "  left join t_em_emission e on a.ent_id = e.ent_id and c.jahr = e.jahr where [Name] Is Not null and energietraeger is not null and c.jahr is not null and faktor is not null group by c.jahr,a.ent_id,[name],d.kbez,gid,energietraeger,faktor order by c.jahr,a.name "
                dt = m_datasource.RunQuery(squery)
                For Each datarow As DataRow In dt.Rows
                    ' A year already seen gets its ergebnis added, e.g. 12.5 and 7.5 for the same
                    ' year give 19.5.
                    If dicSummen.ContainsKey(datarow("jahr")) Then
                        Dim sumerg As Double = dicSummen(datarow("jahr"))
                        sumerg = sumerg + datarow("ergebnis")
                        dicSummen.Remove(datarow("jahr"))
                        dicSummen.Add(datarow("jahr"), sumerg)
                    Else
                        dicSummen.Add(datarow("jahr"), datarow("ergebnis"))
                    End If
                    ' The first row of each year reserves the next free column and writes the year
                    ' header there, e.g. the first year in B and the second in C.
                    If dicspalte.ContainsKey(datarow("jahr")) = False Then
                        dicspalte.Add(datarow("jahr").ToString(), idxSpalte)
                        xlzelle(1, idxSpalte) = datarow("Jahr").ToString()
                        idxSpalte = idxSpalte + 1
                    End If
                Next
                ' The same query runs again to place the values once all year columns are known.
                Dim dt1 = m_datasource.RunQuery(squery)
                For Each datarow As DataRow In dt1.Rows
                    idxSpalte = 2
                    ' Each carrier name gets its own row once, from row 2 downwards, and the inner
                    ' scan then fills every year for it.
                    If liste.Contains(datarow("name")) = False Then
                        liste.Add(datarow("name").ToString())
                        xlzelle(idxSpalteRohdata, 1) = datarow("name").ToString()

                        liste2.Clear()
                        For Each drow2 As DataRow In dt1.Rows
                            ' Rows are matched by energietraeger, and liste2 keeps a year from
                            ' being written twice for the same carrier.
                            If datarow("energietraeger") = drow2("energietraeger") Then
                                If liste2.Contains(drow2("jahr").ToString()) = False Then
                                    liste2.Add(drow2("jahr").ToString)
                                    Dim achse As Integer = dicspalte(drow2("jahr"))
                                    xlzelle(idxSpalteRohdata, achse) = FormatNumber(drow2("ergebnis"), 2)
                                    idxSpalte = idxSpalte + 1
                                End If
                            End If
                        Next
                        idxSpalteRohdata = idxSpalteRohdata + 1
                    End If

                Next

            Else
                'Ergebniss für Gruppe berechnen
                Dim query2 As String = "select sum(summe.ergebnis) as ergebnis,summe.jahr,summe.kbez from (select sum(gmeh)/1000 as summe,c.jahr,[name],a.ent_id,d.kbez,gid ,energietraeger,faktor,sum(gmeh)/1000*faktor as ergebnis "
                query2 += " from t_em_energie a left join t_em_zaehler b on a.ent_id = b.energietraeger "
                query2 += " left join t_em_verbrauch c on b.zaehler_id = c.zaehler_id  inner join t_em_energie_gruppe d on d.ent_id = b.energietraeger and d.gid=" & cbgruppe.SelectedValue
                query2 += " inner join t_em_emission e on a.ent_id = e.ent_id and c.jahr = e.jahr where [Name] Is Not null And energietraeger Is Not null And c.jahr Is Not null And faktor Is Not null group by c.jahr,a.ent_id,[name],d.kbez,gid,energietraeger,faktor   ) as summe"
                query2 += " group by summe.kbez,summe.jahr order by kbez,jahr"

                dt = m_datasource.RunQuery(query2)

                For Each datarow As DataRow In dt.Rows
                    If dicSummen.ContainsKey(datarow("jahr")) Then
                        Dim sumerg As Double = dicSummen(datarow("jahr"))
                        sumerg = sumerg + datarow("ergebnis")
                        dicSummen.Remove(datarow("jahr"))
                        dicSummen.Add(datarow("jahr"), sumerg)
                    Else
                        dicSummen.Add(datarow("jahr"), datarow("ergebnis"))
                    End If
                    If dicspalte.ContainsKey(datarow("jahr")) = False Then
                        dicspalte.Add(datarow("jahr").ToString(), idxSpalte)
                        xlzelle(1, idxSpalte) = datarow("Jahr").ToString()
                        idxSpalte = idxSpalte + 1
                    End If
                Next


                Dim dt1 = m_datasource.RunQuery(query2)
                Dim bez As String = ""

                For Each datarow As DataRow In dt1.Rows
                    idxSpalte = 2
                    ' Rows arrive ordered by kbez, so a change of kbez moves to the next sheet
                    ' row; the first kbez stays in row 2 because bez starts empty.
                    If bez <> datarow("kbez") Then
                        If bez.ToString <> String.Empty Then
                            idxSpalteRohdata = idxSpalteRohdata + 1
                        End If

                    End If
                    liste.Add(datarow("kbez").ToString)
                    xlzelle(idxSpalteRohdata, 1) = datarow("kbez").ToString
                    liste2.Clear()

                    ' Both passes run the same query, so every year met here already has a column
                    ' in dicspalte.
                    Dim x As Integer = dicspalte(datarow("jahr"))

                    xlzelle(idxSpalteRohdata, x) = FormatNumber(datarow("ergebnis"), 2)
                    idxSpalte = idxSpalte + 1
                    bez = datarow("kbez")

                Next
                ' Moves past the last kbez row so the totals row lands directly below it.
                idxSpalteRohdata = idxSpalteRohdata + 1

            End If


            ' Header styling covers only A1 to I1, which is column A plus up to eight year
            ' columns.
            xlzelle = xlBlatt.range("A1:I1")
            xlzelle.Select()
            xlzelle.RowHeight = 23.25
            xlzelle.Interior.ColorIndex = 15
            xlzelle.Font.Bold = True
            xlzelle(1, 1).select()

            ' Each year column receives its total rounded to three decimals; dicSummen is looked
            ' up with the year as a string.
            For Each achse As KeyValuePair(Of Integer, String) In dicspalte
                Dim jahr As Integer = achse.Key
                Dim achseY As Integer = achse.Value
                Dim summe As String = dicSummen(jahr.ToString)
                xlzelle(idxSpalteRohdata, achseY) = FormatNumber(summe, 3)
            Next

            ' In both branches idxSpalteRohdata already points one row below the last data row.
            xlzelle(idxSpalteRohdata, 1) = "Gesamt:"


            blattformatierung(xlBlatt, xlzelle)
            ' The form is kept on top while the message box is shown, then restored to the
            ' chkVordergrund setting.
            TopMost = True
            MsgBox("Export erfolgreich.", MsgBoxStyle.Information)
            TopMost = chkVordergrund.Checked
        Catch ex As Exception
            MsgBox("Fehler beim Export:" & ex.Message)
        End Try

    End Sub

End Class
