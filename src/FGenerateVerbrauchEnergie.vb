' Generates one consumption record per month for a single meter over a year range chosen in two
' combo boxes. The constructor fills both boxes with years and reloads the meter row by its ID. On
' create, AddVerbrauch loads the meter's existing T_EM_VERBRAUCH rows and builds month pairs with
' CreateMonate. If any month overlaps an existing period, it writes nothing. Otherwise each month
' gets a T_EM_VERBRAUCH row plus one T_EM_VERBRAUCH_DETAIL row, linked by the VB_ID read back with
' GetZaehlerId.
Imports TORTERIO.XMLStructure
Imports TORTERIO.BLL
Imports System.Data.Common

Public Class FGenerateVerbrauchEnergie

    Private m_ds As TORTERIODataSource
    ''' <summary>
    ''' Set only by GetZaehler and stays Nothing if no meter row matches; AddVerbrauch then throws
    ''' on first access and ends in its error message.
    ''' </summary>
    Private m_zaehlerRow As DataRow


    Public Sub New(ds As TORTERIODataSource, zaehlerRow As DataRow)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        m_ds = ds

        FillComboBoxItems(cmbVon)
        FillComboBoxItems(cmbBis)
        cmbVon.Items.Add("")

        ' The passed-in row supplies only its ID; every other meter field used later comes from
        ' this fresh database read.
        GetZaehler(ds, CInt(zaehlerRow("ZAEHLER_ID")))
    End Sub

    Private Sub btnErstellen_Click(sender As System.Object, e As System.EventArgs) Handles btnErstellen.Click
        AddVerbrauch(m_ds)


    End Sub

    Private Sub btnAbbrechen_Click(sender As System.Object, e As System.EventArgs) Handles btnAbbrechen.Click
        Me.Close()

    End Sub

    Private Sub AddVerbrauch(ds)

        Try
            Dim select_verbrauch As String = "select * from T_EM_VERBRAUCH where ZAEHLER_ID = @zaehlerID"
            ' Loads all periods of this meter once, so the overlap check below runs in memory for
            ' every month.
            Dim verbraeuche As DataTable = m_ds.RunQuery(select_verbrauch, {m_ds.GetNewParameter("zaehlerID", m_zaehlerRow("ZAEHLER_ID"))})


            Dim monate As Dictionary(Of DateTime, DateTime) = CreateMonate()
            ' Every month is checked before anything is inserted, so one overlap aborts the whole
            ' run without writing.
            For Each kvp As KeyValuePair(Of DateTime, DateTime) In monate
                If VerbrauchExists(kvp.Key, kvp.Value, verbraeuche) Then
                    MessageBox.Show(Parent, "Die Verbräuche existieren schon", "Fehler", MessageBoxButtons.OK)
                    Return
                End If
            Next

            For Each kvp As KeyValuePair(Of DateTime, DateTime) In monate

            Dim insserter As New InsertUpateManager(ds, "T_EM_VERBRAUCH")
            insserter.AddDataParameter("ZAEHLER_ID", m_zaehlerRow("ZAEHLER_ID"))
            insserter.AddDataParameter("VERSORGER_ID", m_zaehlerRow("VERSORGER_ID"))
            insserter.AddDataParameter("EBB_ID", m_zaehlerRow("EBB_ID"))
            insserter.AddDataParameter("TARIF_ID", m_zaehlerRow("TARIF_ID"))
            ' Dates are stored as yyyyMMdd strings, the same format GetZaehlerId searches by, e.g.
            ' 20240201 and 20240229.
            insserter.AddDataParameter("ZEIT_VON", kvp.Key.ToString("yyyyMMdd"))
            insserter.AddDataParameter("ZEIT_BIS", kvp.Value.ToString("yyyyMMdd"))
                ' A twelfth of the estimated annual value, e.g. 1200 gives 100 per month; "/"
                ' yields a floating-point result.
                insserter.AddDataParameter("GMEH", m_zaehlerRow("Jahreswert_Geschaetzt") / 12)
                insserter.AddDataParameter("JAHR", kvp.Key.Year)
                ' Day count of the start month, e.g. February 2024 gives 29.
                insserter.AddDataParameter("Tage", System.DateTime.DaysInMonth(kvp.Key.Year, kvp.Key.Month))
            insserter.PerformInsert()

                ' The new row's VB_ID is looked up by period and meter; -1 means no match, and
                ' then the detail row is skipped.
                Dim vbID = GetZaehlerId(ds, kvp.Key.ToString("yyyyMMdd"), kvp.Value.ToString("yyyyMMdd"), m_zaehlerRow("ZAEHLER_ID"))
                If Not vbID = -1 Then
                    Dim insertChild As New InsertUpateManager(ds, "T_EM_VERBRAUCH_DETAIL")
                    insertChild.AddDataParameter("VB_ID", vbID)
                    ' The detail row gets position 10 and zero for all quantities and prices; only
                    ' the IDs, the period and the capture time carry values.
                    insertChild.AddDataParameter("POSNR", 10)
                    insertChild.AddDataParameter("EBB_ID", m_zaehlerRow("EBB_ID"))
                    insertChild.AddDataParameter("Preis_ID", 0)
                    insertChild.AddDataParameter("ARTIKEL_ID", 1)
                    insertChild.AddDataParameter("VERSORGER_ID", m_zaehlerRow("VERSORGER_ID"))
                    insertChild.AddDataParameter("TARIF_ID", m_zaehlerRow("TARIF_ID"))
                    insertChild.AddDataParameter("ZAEHLER_ID", m_zaehlerRow("ZAEHLER_ID"))
                    insertChild.AddDataParameter("ZEIT_VON", kvp.Key.ToString("yyyyMMdd"))
                    insertChild.AddDataParameter("ZEIT_BIS", kvp.Value.ToString("yyyyMMdd"))
                    insertChild.AddDataParameter("VMENGE", 0)
                    insertChild.AddDataParameter("MENGE", 0)
                    insertChild.AddDataParameter("MENGE_VE", 0)
                    insertChild.AddDataParameter("MENGE_A", 0)
                    insertChild.AddDataParameter("MENGE_E", 0)
                    insertChild.AddDataParameter("PREIS", 0)
                    insertChild.AddDataParameter("UID", 0)
                    insertChild.AddDataParameter("DATUM_ERFASSUNG", DateTime.Now)
                    insertChild.AddDataParameter("PREIS_A", 0)
                    insertChild.AddDataParameter("PREIS_E", 0)
                    insertChild.AddDataParameter("MEFAKTOR", 0)
                    insertChild.PerformInsert()
                End If

            Next

            Me.Close()
            MessageBox.Show(Parent, "Die Verbräuche wurden erfolgreich generiert", "Erfolg", MessageBoxButtons.OK)
         Catch ex As Exception
            ' Any exception from the queries, the date parsing or the inserts ends here; the form
            ' closes and a general error is shown.
            Me.Close()
            MessageBox.Show(Parent, "Die Werte konnten nicht gespeichert werden", "Fehler", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Function GetZaehlerId(ds As TORTERIODataSource, zeitvon As String, zeitbis As String, zaehlerid As Integer) As Integer
        Dim vbID As Integer

        ' Matches the exact date strings. When several rows match, the first row's VB_ID is
        ' returned.
        Dim select_vb As String = "select VB_ID from T_EM_VERBRAUCH where ZEIT_VON = @zeitvon and ZEIT_BIS = @zeitbis and ZAEHLER_ID = @zaehlerid"
        Dim parameter As New List(Of DbParameter)
        parameter.Add(ds.GetNewParameter("zeitvon", zeitvon))
        parameter.Add(ds.GetNewParameter("zeitbis", zeitbis))
        parameter.Add(ds.GetNewParameter("zaehlerid", zaehlerid))
        Dim tmpTable = ds.RunQuery(select_vb, parameter.ToArray)


        If tmpTable.Rows.Count > 0 Then
            vbID = tmpTable.Rows(0).Item(0)
        Else
            vbID = -1
        End If

        Return vbID
    End Function

    ''' <summary>
    ''' Covers 1 January of the "Von" year up to, but excluding, 1 January of the "Bis" year. For
    ''' example, 2024 to 2026 gives 24 pairs, from (2024-01-01, 2024-01-31) to (2025-12-01,
    ''' 2025-12-31). If "Bis" is not after "Von", the result is empty, and AddVerbrauch inserts
    ''' nothing yet still reports success.
    ''' </summary>
    Private Function CreateMonate() As Dictionary(Of DateTime, DateTime)
        Dim monate As New Dictionary(Of DateTime, DateTime)

        Dim anfang As DateTime = DateTime.Parse(cmbVon.Text & "-01-01")
        Dim ende As DateTime = DateTime.Parse(cmbBis.Text & "-01-01")

        While anfang < ende
            Dim value As DateTime = anfang
            anfang = anfang.AddMonths(1)
            ' Adding a month and then going back one day gives the last day of the current month;
            ' the step at the loop's end moves on to the next first.
            anfang = anfang.AddDays(-1)

            monate.Add(value, anfang)
            anfang = anfang.AddDays(1)
        End While

        Return monate
    End Function

    Private Sub GetZaehler(ds As TORTERIODataSource, id As Integer)
        Dim select_zaehler = "select * from T_EM_ZAEHLER where Zaehler_ID = @id"
        Dim t = ds.RunQuery(select_zaehler, {ds.GetNewParameter("id", id)})

        If t.Rows.Count > 0 Then
            m_zaehlerRow = t.Rows(0)
        End If
    End Sub

    Private Sub FillComboBoxItems(cmb As ComboBox)
        ' Eleven years, from three before to seven after the current one, e.g. 2022 to 2032 in
        ' 2025.
        For i As Integer = DateTime.Now.Year - 3 To DateTime.Now.Year + 7 Step 1
            cmb.Items.Add(i)
        Next
    End Sub

    Private Function VerbrauchExists(dateFrom As DateTime, dateTo As DateTime, verbraeuche As DataTable) As Boolean
        For Each row As DataRow In verbraeuche.Rows
            ' Only the first 8 characters are parsed, so trailing characters in the stored value
            ' are ignored; anything not in yyyyMMdd form throws.
            If AreIntersectingDates(dateFrom, dateTo, DateTime.ParseExact(Strings.Left(row("ZEIT_VON"), 8), "yyyyMMdd", Globalization.CultureInfo.CurrentCulture), DateTime.ParseExact(Strings.Left(row("ZEIT_BIS"), 8), "yyyyMMdd", Globalization.CultureInfo.CurrentCulture)) Then
                ' Eintrag schon vorhanden
                Return True
            End If
        Next

        Return False
    End Function


    ''' <summary>
    ''' Die Funktion prüft, ob zwei Zeiträume sich überschneiden
    ''' </summary>
    ''' <param name="dateFrom1">Zeit Von des ersten Zeitraums</param>
    ''' <param name="dateTo1">Zeit Bis des ersten Zeitraums</param>
    ''' <param name="dateFrom2">Zeit Von des zweiten Zeitraums</param>
    ''' <param name="dateTo2">Zeit Bis des zweiten Zeitraums</param>
    Public Function AreIntersectingDates(dateFrom1 As DateTime, dateTo1 As DateTime, dateFrom2 As DateTime, dateTo2 As DateTime) As Boolean
        ' An empty or reversed period, such as a single day with equal start and end, counts as
        ' intersecting everything.
        If dateFrom1 >= dateTo1 OrElse dateFrom2 >= dateTo2 Then Return True
        ' Bounds are inclusive, so an existing period ending 20240131 overlaps a new one starting
        ' 20240131 but not one starting 20240201.
        If dateFrom1 > dateTo2 OrElse dateTo1 < dateFrom2 Then
            Return False    ' intervals is not intersected
        Else
            Return True    ' intervals is intersected
        End If
    End Function

End Class
