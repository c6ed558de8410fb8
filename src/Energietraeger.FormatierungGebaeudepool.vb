' Prepares report worksheets and reads building reference quantities for the energy-carrier class.
' FormatierungGebaeudepool walks a fixed list of worksheet names, adding five more for report type
' "G", and hands each name to BlattAuf0SetzenGruppierenMinimieren. That routine zeroes a fixed
' cell block, regroups the sheet through FReport using the class's year fields, and collapses the
' outline. getBezugsgroessen queries m_ds for each building id and adds area and heating reference
' values into the caller's KFL and BRI, but only for buildings whose top heat carrier in the year
' is the requested one. Both routines catch exceptions and show them in a message box instead of
' throwing.
Imports TORTERIO.XMLStructure

Partial Public Class Energietraeger

    ''' <summary>
    ''' Sheets are processed in list order, and all calls share the same Excel objects.
    ''' </summary>
    Private Sub FormatierungGebaeudepool(ByVal xlApp As Object, ByVal xlblatt As Object, ByVal xlzelle As Object, ByVal Berichtstyp As String)
        Try
            BlattAuf0SetzenGruppierenMinimieren("Kosten Summe", xlblatt, xlApp, xlzelle)
            BlattAuf0SetzenGruppierenMinimieren("Emission Summe", xlblatt, xlApp, xlzelle)
            BlattAuf0SetzenGruppierenMinimieren("Verbrauch Gesamt", xlblatt, xlApp, xlzelle)
            BlattAuf0SetzenGruppierenMinimieren("Kosten Gesamt", xlblatt, xlApp, xlzelle)
            BlattAuf0SetzenGruppierenMinimieren("Emission Gesamt", xlblatt, xlApp, xlzelle)
            BlattAuf0SetzenGruppierenMinimieren("Verbrauch Gebäude", xlblatt, xlApp, xlzelle)
            BlattAuf0SetzenGruppierenMinimieren("Kosten Gebäude", xlblatt, xlApp, xlzelle)
            BlattAuf0SetzenGruppierenMinimieren("Emission Gebäude", xlblatt, xlApp, xlzelle)
            ' Only report type "G" gets the node, volume and m2SA sheets; any other value formats
            ' just the eight common sheets.
            If Berichtstyp = "G" Then
                BlattAuf0SetzenGruppierenMinimieren("Verbrauch Gebäude Knoten", xlblatt, xlApp, xlzelle)
                BlattAuf0SetzenGruppierenMinimieren("Kosten Gebäude Knoten", xlblatt, xlApp, xlzelle)
                BlattAuf0SetzenGruppierenMinimieren("Emission Gebäude Knoten", xlblatt, xlApp, xlzelle)
                BlattAuf0SetzenGruppierenMinimieren("Volumen Gebäude", xlblatt, xlApp, xlzelle)
                BlattAuf0SetzenGruppierenMinimieren("m2SA", xlblatt, xlApp, xlzelle)
            End If

        Catch ex As Exception
            ' An exception on any sheet, such as an unknown sheet name, stops the sequence there,
            ' so later sheets stay unformatted.
            MsgBox("Fehler " & ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Has no Try of its own, so any failure here goes to the caller's handler.
    ''' </summary>
    Private Sub BlattAuf0SetzenGruppierenMinimieren(Blattname As String, ByVal xlblatt As Object, ByVal xlapp As Object, ByVal xlzelle As Object)
        ' xlblatt is ByVal, so assigning the looked-up sheet here does not change the caller's
        ' variable; each call fetches its own sheet by name.
        xlblatt = xlapp.Worksheets(Blattname)
        xlblatt.Select()
        ' Rows 8–70 and columns 2–15 form a fixed block of 63 × 14 = 882 cells, and each cell is
        ' reset by its own call.
        For i As Integer = 8 To 70
            For j As Integer = 2 To 15
                FReport.ExcelzellenAuf0Setzen(xlblatt, i, j)
            Next
        Next
        FReport.ExcelzellenGruppierenLoeschen(xlzelle, xlblatt, CStr(m_hgtbasisjahr), CStr(m_endjahr), CStr(m_startjahr), False)
        ' Collapses row and column groups to the first outline level, so the grouping made just
        ' before is shown folded.
        xlblatt.Outline.ShowLevels(RowLevels:=1, ColumnLevels:=1)
    End Sub

    ''' <summary>
    ''' Results leave only through ByRef BRI and KFL, which are reset to zero and then summed over
    ''' every building id in Ebbid.
    ''' </summary>
    Private Sub getBezugsgroessen(ByVal Ebbid As String, ByRef BRI As Double, ByRef KFL As Double, ByVal jahr As String, ByVal Energietraeger As Integer, GrpBez As String, GrpId As Integer)

        Try
            Dim sql As String = ""
            ' Trailing commas are removed so "12,13," yields no empty last element; an empty
            ' element elsewhere or a non-numeric id makes Long.Parse throw.
            Ebbid = Ebbid.TrimEnd(",")
            Dim arr() As String = Ebbid.Split(",")

            KFL = 0 : BRI = 0

            ' Single quotes in the year are doubled because the year is embedded in quoted SQL
            ' literals.
            jahr = Replace(jahr, "'", "''")

            'Filter nach Energiegruppe / Einzelenergie
            For Each ebbWert As String In arr
                ' Parsing and reprinting with invariant culture puts only a plain integer into the
                ' SQL; for example, " +42" becomes "42".
                Dim ebb As String = Long.Parse(ebbWert, System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture).ToString(System.Globalization.CultureInfo.InvariantCulture)
                ' An empty group name selects the single carrier in Energietraeger; otherwise
                ' every carrier of group GrpBez/GrpId is checked.
                If GrpBez = String.Empty Then

                    ' Only the row count matters: the building must have consumption for this
                    ' carrier in the year.
                    Dim str As String = "select t_em_verbrauch.ebb_id from t_em_verbrauch inner join t_em_zaehler on t_em_zaehler.zaehler_id = t_em_verbrauch.zaehler_id and energietraeger=" & Energietraeger & " where t_em_verbrauch.ebb_id=" & ebb & " and jahr='" & jahr & "' "
                    Dim dt_tmp As DataTable = m_ds.RunQuery(str)
                    Dim sqlmax As String = ""
                    ' Sums gmeh per carrier of en_art 'W' for this building and year, largest
                    ' first, so row 0 names the carrier with the highest consumption.
                    sqlmax &= " select SUM(gmeh) as menge ,ENERGIETRAEGER" & vbNewLine
                    sqlmax &= " from T_EM_VERBRAUCH" & vbNewLine
                    sqlmax &= " inner join T_EM_ZAEHLER on T_EM_VERBRAUCH.ZAEHLER_ID = T_EM_ZAEHLER.ZAEHLER_ID" & vbNewLine
                    sqlmax &= " left join t_em_energie on t_em_energie.ent_id = t_em_zaehler.energietraeger " & vbNewLine
                    sqlmax &= " where JAHR='" & jahr & "' and en_art='W' and t_em_verbrauch.EBB_ID=" & ebb & "" & vbNewLine
                    sqlmax &= " group by ENERGIETRAEGER" & vbNewLine
                    sqlmax &= " order by SUM(gmeh) desc" & vbNewLine


                    Dim dt_max As DataTable = m_ds.RunQuery(sqlmax)

                    ' A building counts only if the requested carrier is that top carrier; a
                    ' building heated mainly by another carrier adds nothing.
                    If dt_tmp.Rows.Count > 0 AndAlso dt_max.Rows.Count > 0 AndAlso dt_max.Rows(0)("energietraeger") = Energietraeger Then

                        ' 3.5 is the factor used when no bezgr_id 6 value exists; a missing
                        ' bezgr_id 1 value leaves the heating value at 0, so BRI gains nothing.
                        Dim umrechnung As Double = 3.5
                        Dim bremwertheizung As Double = 0

                        sql = "select menge from t_em_zuw_bezgr_ebb zuw " & vbNewLine
                        sql &= " left join T_EM_VERBRAUCH verb on zuw.ebb_id = verb.EBB_ID" & vbNewLine
                        sql &= " inner join T_EM_ZAEHLER zae on zae.ZAEHLER_ID = verb.ZAEHLER_ID and ENERGIETRAEGER =" & Energietraeger & vbNewLine
                        ' Comparing the first four characters of datumvon as a string keeps
                        ' entries starting in or before the year; the descending order puts the
                        ' newest entry first, and only row 0 is read.
                        sql &= "where bezgr_id =10 and zuw.ebb_id=" & ebb & " and substring(datumvon,1,4)  <= '" & jahr & "'" & vbNewLine
                        sql &= " order by datumvon desc,datumbis desc"

                        Dim dtKFL As DataTable = m_ds.RunQuery(sql)
                        ' KFL accumulates across buildings; for example, buildings with 500 and
                        ' 300 give 800.
                        If dtKFL.Rows.Count > 0 Then KFL += dtKFL.Rows(0)("menge")

                        sql = "select menge from t_em_zuw_bezgr_ebb zuw " & vbNewLine
                        sql &= " left join T_EM_VERBRAUCH verb on zuw.ebb_id = verb.EBB_ID" & vbNewLine
                        sql &= " inner join T_EM_ZAEHLER zae on zae.ZAEHLER_ID = verb.ZAEHLER_ID and ENERGIETRAEGER =" & Energietraeger & vbNewLine
                        sql &= "where bezgr_id =6 and zuw.ebb_id=" & ebb & " and substring(datumvon,1,4)  <= '" & jahr & "'" & vbNewLine
                        sql &= " order by datumvon desc,datumbis desc"

                        dtKFL = m_ds.RunQuery(sql)
                        If dtKFL.Rows.Count > 0 Then umrechnung = dtKFL.Rows(0)("menge")

                        sql = "select menge from t_em_zuw_bezgr_ebb zuw " & vbNewLine
                        sql &= " left join T_EM_VERBRAUCH verb on zuw.ebb_id = verb.EBB_ID" & vbNewLine
                        sql &= " inner join T_EM_ZAEHLER zae on zae.ZAEHLER_ID = verb.ZAEHLER_ID and ENERGIETRAEGER =" & Energietraeger & vbNewLine
                        sql &= "where bezgr_id =1 and zuw.ebb_id=" & ebb & " and substring(datumvon,1,4)  <= '" & jahr & "'" & vbNewLine
                        sql &= " order by datumvon desc,datumbis desc"

                        dtKFL = m_ds.RunQuery(sql)
                        ' With a heating value of 1000 and a factor of 3.5, the following line
                        ' adds 1000 × 3.5 × 1.15 = 4025 to BRI.
                        If dtKFL.Rows.Count > 0 Then bremwertheizung = dtKFL.Rows(0)("menge")

                        ' Bezugsgröße Bremswertheizung ist immer mit 1,15 zu multiplizieren, um energetisch komplett zu sein
                        BRI += bremwertheizung * umrechnung * 1.15

                    End If
                Else
                    ' Group members are looked up by short name and group id; the name is
                    ' quote-escaped, and GrpId is an Integer.
                    Dim sql_tmp As String = "select ent_id from t_em_energie_gruppe where kbez='" & Replace(GrpBez, "'", "''") & "' and gid=" & GrpId

                    Dim dtEnergien As DataTable = m_ds.RunQuery(sql_tmp)

                    For Each dr As DataRow In dtEnergien.Rows

                        ' This query does not depend on dr and is identical for each group member;
                        ' only the comparison with dr("ent_id") differs.
                        Dim sqlmax As String = ""
                        sqlmax &= " select SUM(gmeh) as menge ,ENERGIETRAEGER" & vbNewLine
                        sqlmax &= " from T_EM_VERBRAUCH" & vbNewLine
                        sqlmax &= " inner join T_EM_ZAEHLER on T_EM_VERBRAUCH.ZAEHLER_ID = T_EM_ZAEHLER.ZAEHLER_ID" & vbNewLine
                        sqlmax &= " left join t_em_energie on t_em_energie.ent_id = t_em_zaehler.energietraeger " & vbNewLine
                        sqlmax &= " where JAHR='" & jahr & "' and en_art='W' and t_em_verbrauch.EBB_ID=" & ebb & "" & vbNewLine
                        sqlmax &= " group by ENERGIETRAEGER" & vbNewLine
                        sqlmax &= " order by SUM(gmeh) desc" & vbNewLine

                        Dim dt_max As DataTable = m_ds.RunQuery(sqlmax)

                        ' Row 0 holds a single carrier, so only members whose ent_id equals it
                        ' contribute for this building.
                        If dt_max.Rows.Count > 0 AndAlso dt_max.Rows(0)("energietraeger") = dr("ent_id") Then

                            Dim umrechnung As Double = 3.5
                            Dim bremwertheizung As Double = 0

                            ' One query fetches the bezgr_id 1, 6 and 10 values together; distinct
                            ' removes repeats caused by joining every consumption row of the
                            ' building.
                            sql = "select distinct menge,datumvon,datumbis,bezgr_id from t_em_zuw_bezgr_ebb zuw " & vbNewLine
                            sql &= " left join T_EM_VERBRAUCH verb on zuw.ebb_id = verb.EBB_ID" & vbNewLine
                            'Hier muss nach Energieträger gesplittet werden
                            sql &= " left join T_EM_ZAEHLER zae on zae.ZAEHLER_ID = verb.ZAEHLER_ID and zae.zaehl_ja = 'J' " & " and ENERGIETRAEGER =" & dr("ent_id") & vbNewLine
                            ' Because counter and energy are left-joined, the carrier and en_art
                            ' conditions do not remove rows of the assignment table.
                            sql &= "left join T_EM_ENERGIE on T_EM_ENERGIE.ENT_ID = zae.ENERGIETRAEGER and en_art='W' " & vbNewLine
                            sql &= "where (bezgr_id =1 or bezgr_id=6 or bezgr_id=10) and zuw.ebb_id=" & ebb & " and substring(datumvon,1,4)  <= '" & jahr & "'" & vbNewLine
                            sql &= " order by bezgr_id,datumvon desc,datumbis desc"

                            Dim dtbezug As DataTable = m_ds.RunQuery(sql)
                            If dtbezug.Rows.Count > 0 Then
                                ' Each Select takes the first row with that bezgr_id from the
                                ' result, and the query sorts each id's rows newest first.
                                Dim drKFL() As DataRow = dtbezug.Select("bezgr_id=10")
                                ' KFL is added across buildings here as well, so it holds the sum
                                ' over all matching buildings.
                                If drKFL.Length > 0 Then KFL += drKFL(0)("menge")

                                Dim drwirkungsgrad() As DataRow = dtbezug.Select("bezgr_id=6")
                                If drwirkungsgrad.Length > 0 Then umrechnung = drwirkungsgrad(0)("menge")

                                Dim drbremswertheizung() As DataRow = dtbezug.Select("bezgr_id=1")
                                If drbremswertheizung.Length > 0 Then bremwertheizung = drbremswertheizung(0)("menge")

                                ' Bezugsgröße Bremswertheizung ist immer mit 1,15 zu multiplizieren, um energetisch komplett zu sein
                                BRI += bremwertheizung * umrechnung * 1.15

                            End If

                        End If

                    Next
                End If
            Next

        Catch ex As Exception
            ' After an error, KFL and BRI keep whatever was summed before the failure.
            MsgBox("Fehler beim auslesen der Bezugsgrößen. " & ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub

End Class
