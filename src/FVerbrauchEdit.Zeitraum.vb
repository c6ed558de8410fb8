' Keeps a consumption grid in step with the billing period typed into the start and end date
' boxes. The period length in days, months and years is stored in shared fields. Changing the end
' date saves, reloads the detail rows, moves matching row end dates and resets prorated values,
' then reformats the grid and recalculates totals. FormatGrid walks every cell and uses each row's
' type code to decide which cells are editable and coloured, writing derived consumption and
' factors back into the bound rows. Saving recalculates the totals first, and the save button
' stays enabled if saving fails.
Imports ISHDLL
Imports MIBENIX_FileIOStandard
Imports MIBENIX_InterProcComm

Partial Public Class FVerbrauchEdit
    Inherits UserControlEx

#Region "Deklaration"
#End Region

    ''' <summary>
    ''' Applies the edit rules, colours and prorated values cell by cell. An exception skips only
    ''' the rest of the current cell; one before the loop leaves the grid as it was.
    ''' </summary>
    Private Sub FormatGrid()
        ' Per-cell working values are declared outside the loops, so wiso, mefaktor and above all
        ' beizeit carry over from one cell to the next and from row to row.
        Try
            Dim mefaktor As Double
            Dim beizeit As Integer
            Dim farbearrow As Color
            Dim wiso As String = ""
            Dim zeitvon3, zeitbis3 As Date
            ' Text-to-Date conversion throws on an unparsable start or end date, which ends the
            ' method before any cell is touched.
            zeitvon3 = tbZeitraumVon.Text
            zeitbis3 = tbZeitraumBis.Text
            farbearrow = m_colorActive
            Dim farbeDataGrid As Color = Color.White
            ' The end date is moved one day forward so both ends count, e.g. the 1st to the 30th
            ' of a 30-day month gives 30 days.
            m_tagDIF = Microsoft.VisualBasic.DateDiff(DateInterval.Day, zeitvon3, zeitbis3.AddDays(1))
            ' Derived here for every call, so the yearly proration always uses the current period,
            ' e.g. 365 days gives 1.0.
            m_JahrDif = m_tagDIF / 365
            Dim dt As DataTable = dgVerbrauch.DataSource
            ' Cells are visited in column index order, so a value set by an earlier column, such
            ' as beizeit from colTagdif, is only seen by columns to its right.
            For Each itm As DataGridViewRow In dgVerbrauch.Rows
                farbearrow = m_colorActive
                For Each cell As DataGridViewCell In itm.Cells
                    Try
                    Dim z As Integer = itm.Index
                    Dim s As Integer = cell.ColumnIndex
                    ' Every row, including a new row without a bound item, passes this test; a
                    ' failed DirectCast or field lookup is absorbed by the per-cell Catch.
                    If (z >= 0) AndAlso (s >= 0) Then
                        Dim data As Data.DataRowView = DirectCast(Me.dgVerbrauch.Rows(z).DataBoundItem, Data.DataRowView)
                        Dim dr As Data.DataRow = data.Row
                        Dim menge_neu As Double = 0.0
                        Dim menge_alt As Double = 0.0
                        Dim myart As String = ""
                        Dim myzeitvon, myzeitbis As New Date
                        ' A season marker of "()" counts as none, so only "(W)" or "(S)" take part
                        ' in the season rules below.
                        If Not IsDBNull(dr("wiso")) Then
                            If dr("wiso") <> "()" Then
                                wiso = dr("wiso")
                            Else
                                wiso = ""
                            End If
                        Else
                            wiso = ""
                        End If
                        ' Only the second row (index 1) supplies the shared quantity field.
                        If z = 1 AndAlso Not IsDBNull(dr("Menge")) Then
                            m_vmenge = dr("Menge")
                        End If
                        ' FormatNumber rounds to four decimals and returns text, which converts
                        ' back to Double on assignment, e.g. 1200.123456 becomes 1200.1235.
                        If Not IsDBNull(dr("Menge_e")) Then
                            menge_neu = FormatNumber(dr("Menge_e"), 4)
                        End If
                        If Not IsDBNull(dr("Menge_a")) Then
                            menge_alt = FormatNumber(dr("Menge_a"), 4)

                        End If
                        If Not IsDBNull(dr("Art")) Then
                            myart = dr("Art")
                        End If
                        If Not IsDBNull(dr("ZeitVon")) Then
                            myzeitvon = dr("ZeitVon")
                        End If
                        If Not IsDBNull(dr("ZeitBis")) Then
                            myzeitbis = dr("ZeitBis")
                        End If
                        If Not IsDBNull(dr("MeFaktor")) Then
                            mefaktor = dr("MeFaktor")
                        End If

                        ' Moving the end one day forward makes later day and month differences
                        ' inclusive; a null ZeitBis leaves the default date, which becomes its
                        ' following day.
                        myzeitbis = myzeitbis.AddDays(1)
                        ' These shared fields are overwritten for every cell, and the colMeFaktor
                        ' branch reads them for the same row.
                        m_query_datum_von = myzeitvon
                        m_query_datum_bis = myzeitbis

                        ' The first switch handles the period columns; rules for the other columns
                        ' follow in the If block below.
                        Select Case Me.dgVerbrauch.Columns(s).Name

                            Case "colTagdif"

                                ' Zeit_Von and Zeit_Bis are read as text and parsed, unlike the
                                ' ZeitVon and ZeitBis fields read above.
                                Dim zeitvon As Date? = DateFromString(CStr(dr("Zeit_Von")))
                                Dim zeitbis As Date? = DateFromString(CStr(dr("Zeit_Bis")))

                                If zeitvon.HasValue AndAlso zeitbis.HasValue Then
                                    ' An inclusive day count: equal start and end dates give 1.
                                    ' beizeit keeps this value for the later columns of the row.
                                    cell.Value = Microsoft.VisualBasic.DateDiff(DateInterval.Day, zeitvon.Value, zeitbis.Value) + 1
                                    beizeit = cell.Value
                                End If

                            Case "colZeitVon"

                                ' Both date cells are locked first and unlocked only if the row's
                                ' period is shorter than the whole period and its own start or end
                                ' differs from the form's.
                                Dim cellZeitVon As DataGridViewCell = dgVerbrauch.Rows(z).Cells("colZeitVon")
                                Dim cellZeitBis As DataGridViewCell = dgVerbrauch.Rows(z).Cells("colZeitBis")
                                cellZeitVon.ReadOnly = True
                                cellZeitBis.ReadOnly = True

                                If Not beizeit = m_tagDIF Then
                                    If Not dr("Zeit_Bis").ToString = "" Then
                                        If Not dr("Zeit_Von") = m_zeit_von Then
                                            cellZeitVon.ReadOnly = False
                                            cellZeitVon.Style.BackColor = m_colorActive
                                        End If
                                        If Not dr("Zeit_Bis") = m_zeit_bis Then
                                            cellZeitBis.ReadOnly = False
                                            cellZeitBis.Style.BackColor = m_colorActive
                                        End If
                                    End If
                                End If

                        End Select

                        ' colZeitVon was fully handled above. colArt sets the rules for the whole
                        ' row, and the other columns are handled one by one in the Else.
                        If Not dgVerbrauch.Columns(s).Name = "colZeitVon" Then
                            If dgVerbrauch.Columns(s).Name = "colArt" Then
                                ' The quantity cell is first coloured active, and the
                                ' type-specific branches below lock or recolour it.
                                dgVerbrauch("colMenge", z).Style.BackColor = m_colorActive
                                ' A "ZD" row is meter-based: price and quantity are locked, and
                                ' consumption comes from the start and end readings.
                                If myart = "ZD" Then
                                    dgVerbrauch("colPreis", z).ReadOnly = True
                                    dgVerbrauch("colPreis", z).Style.BackColor = farbearrow
                                    dgVerbrauch("colMenge", z).ReadOnly = True
                                    dgVerbrauch("colMenge", z).Style.BackColor = farbearrow
                                    ' When m_mode > 0, the end reading is editable unless the row
                                    ' belongs to the other season; otherwise it is locked.
                                    If m_mode > 0 Then
                                        If (m_Wiso = "W" Or m_Wiso = "S") AndAlso (wiso = "(W)" Or wiso = "(S)") Then
                                            If wiso = "(" + m_Wiso + ")" Then
                                                dgVerbrauch("colMengeE", z).ReadOnly = False
                                                dgVerbrauch("colMengeE", z).Style.BackColor = m_colorActive
                                            Else
                                                dgVerbrauch("colMengeE", z).ReadOnly = True
                                                dgVerbrauch("colMengeE", z).Style.BackColor = farbearrow
                                            End If
                                        Else
                                            dgVerbrauch("colMengeE", z).ReadOnly = False
                                            dgVerbrauch("colMengeE", z).Style.BackColor = m_colorActive
                                        End If
                                    Else
                                        dgVerbrauch("colMengeE", z).ReadOnly = True
                                        dgVerbrauch("colMengeE", z).Style.BackColor = farbearrow
                                    End If
                                    ' Consumption is (end − start) × meter constant, e.g. (1200.5
                                    ' − 1000) × 10 = 2005. Without an end reading the consumption
                                    ' is 0. A constant of 0 gives 0.
                                    If menge_neu > 0.0 Then 'Endstand vorhanden
                                        dr("Menge") = (menge_neu - menge_alt) * m_zaehlkonstante 'Neuer Verbrauch
                                    Else
                                        dr("menge") = 0
                                    End If
                                    ' The start reading can be entered only while it is still 0
                                    ' and the policy group level is below 9999.
                                    If (m_secPolicyArtikelaufsummierung.GroupLevel < 9999) AndAlso (menge_alt = 0.0) Then
                                        dgVerbrauch("colMengeA", z).ReadOnly = False
                                        dgVerbrauch("colMengeA", z).Style.BackColor = m_colorActive
                                    End If
                                    ' Altstand ist eine Kennunng ist daher gesperrt vom Anwender keine Änderungen
                                    If m_zstandaend = "JA" Then
                                        dgVerbrauch("colMengeA", z).ReadOnly = False
                                        dgVerbrauch("colMengeA", z).Style.BackColor = m_colorActive
                                    End If

                                ElseIf myart = "LA" Then
                                    ' For "LA" only the quantity is locked here; its readings and
                                    ' price are set in the colPreis branch.
                                    dgVerbrauch("colMenge", z).ReadOnly = True
                                    dgVerbrauch("colMenge", z).Style.BackColor = farbearrow

                                Else

                                    ' A null vartikel sends the row to the Else branch, even if
                                    ' its type is "ZM".
                                    If Not IsDBNull(dr("vartikel")) AndAlso (myart = "ZM" OrElse dr("vartikel") > 0) Then 'aufsummierter Artikel die eingaben sind gesperrt

                                        If Not beizeit = m_tagDIF Then ' Ist die Zeit nicht ganz, ist die Eingabe der Menge erlaubt

                                            ' Unlike AndAlso, And evaluates both sides, but
                                            ' neither side has side effects, so the result is the
                                            ' same.
                                            If (m_Wiso = "W" Or m_Wiso = "S") And (wiso = "(W)" Or wiso = "(S)") Then

                                                If wiso = "(" + m_Wiso + ")" Then

                                                    dgVerbrauch("colMenge", z).ReadOnly = False

                                                Else

                                                    dgVerbrauch("colMenge", z).ReadOnly = True

                                                End If

                                            Else

                                                dgVerbrauch("colMenge", z).ReadOnly = False

                                            End If

                                        Else

                                            dgVerbrauch("colMenge", z).ReadOnly = True
                                            dgVerbrauch("colMenge", z).Style.BackColor = farbearrow

                                        End If

                                    Else

                                        ' Rows of type "KO" get no further rules from the colArt
                                        ' cell.
                                        If myart <> "KO" Then

                                            ' The time-based types "MO", "TA" and "JA" get a
                                            ' prorated quantity instead of edit rules.
                                            If myart = "MO" Or myart = "TA" Or myart = "JA" Then

                                                Dim zeitvon2 As Date? = DateFromString(CStr(dr("Zeit_Von")))
                                                Dim zeitbis2 As Date? = DateFromString(CStr(dr("Zeit_Bis")))

                                                If zeitvon2.HasValue AndAlso zeitbis2.HasValue Then
                                                    ' The whole-month difference of the row's own period
                                                    ' is stored in a shared field, which the 9996 factor
                                                    ' code later reads.
                                                    m_MonDif2 = Microsoft.VisualBasic.DateDiff(DateInterval.Month, zeitvon2.Value, zeitbis2.Value)
                                                End If

                                                Dim tagesverbrauch As Double = 0

                                                If myart = "TA" Then ' spalte menge herausrechnen
                                                    If m_tagDIF > 0 Then
                                                        ' This reduces to beizeit, the row's day count.
                                                        ' Whenever it differs from the quantity already in
                                                        ' the cell, the cell's value is kept.
                                                        tagesverbrauch = m_tagDIF * beizeit / m_tagDIF
                                                        If tagesverbrauch <> dgVerbrauch("colMenge", z).Value Then
                                                            tagesverbrauch = dgVerbrauch("colMenge", z).Value
                                                        End If
                                                    End If
                                                ElseIf myart = "MO" Then
                                                    ' Monthly proration is months × row days ÷ period
                                                    ' days, e.g. 12 × 182 ÷ 365 ≈ 5.98. With m_MonDif at
                                                    ' 0, the current cell value is used.
                                                    If m_MonDif > 0 Then
                                                        tagesverbrauch = m_MonDif * beizeit / m_tagDIF
                                                        If tagesverbrauch <> dgVerbrauch("colMenge", z).Value Then
                                                            tagesverbrauch = dgVerbrauch("colMenge", z).Value
                                                        End If
                                                    Else
                                                        tagesverbrauch = dgVerbrauch("colMenge", z).Value
                                                    End If
                                                ElseIf myart = "JA" Then
                                                    If m_JahrDif > 0 Then
                                                        ' Because m_JahrDif is period days ÷ 365, this
                                                        ' equals row days ÷ 365, e.g. 182 ÷ 365 ≈ 0.4986.
                                                        tagesverbrauch = m_JahrDif * beizeit / m_tagDIF
                                                        If tagesverbrauch <> dgVerbrauch("colMenge", z).Value Then
                                                            tagesverbrauch = dgVerbrauch("colMenge", z).Value
                                                        End If
                                                    End If
                                                End If
                                                ' A type whose guard fails, such as "TA" with
                                                ' m_tagDIF at 0, writes 0 into the quantity.
                                                dgVerbrauch("colMenge", z).Value = tagesverbrauch

                                            Else

                                                ' With a season selected, the quantity can only be
                                                ' entered on rows of that season; rows without a
                                                ' season marker stay editable.
                                                If (m_Wiso = "W" Or m_Wiso = "S") And (wiso = "(W)" Or wiso = "(S)") Then

                                                    If wiso = "(" + m_Wiso + ")" Then

                                                        dgVerbrauch("colMenge", z).ReadOnly = False
                                                    Else

                                                        dgVerbrauch("colMenge", z).ReadOnly = True
                                                        dgVerbrauch("colMenge", z).Style.BackColor = farbearrow
                                                        ' A row of the other season is still unlocked if its
                                                        ' own period covers more than 181 days.
                                                        If beizeit > 181 Then
                                                            dgVerbrauch("colMenge", z).ReadOnly = False
                                                            dgVerbrauch("colMenge", z).Style.BackColor = m_colorActive
                                                        End If


                                                    End If

                                                Else

                                                    dgVerbrauch("colMenge", z).ReadOnly = False

                                                End If

                                            End If

                                        End If

                                    End If

                                End If

                            Else

                                ' For columns other than colArt, each cell type applies its own
                                ' rule using the row values read above.
                                Select Case Me.dgVerbrauch.Columns(s).Name

                                    Case "colMeFaktor"
                                        ' The code comes from colPPMefaktor as Integer, while the
                                        ' shown factor in colMefaktor may be fractional.
                                        Dim mefaktor2 As Integer = 0
                                        Dim mefaktor2Alt As Double = 0
                                        If Not IsDBNull(dgVerbrauch("colPPMefaktor", z).Value) Then
                                            mefaktor2 = dgVerbrauch("colPPMefaktor", z).Value
                                            ' beizeit is recomputed from the row's own dates, with
                                            ' the end already moved one day forward, and this
                                            ' value also reaches the later cells that use beizeit.
                                            beizeit = DateDiff("d", m_query_datum_von, m_query_datum_bis)
                                            m_MonDif2 = DateDiff(DateInterval.Month, m_query_datum_von, m_query_datum_bis)
                                            mefaktor2Alt = dgVerbrauch("colMefaktor", z).Value
                                            ' And binds tighter than Or: the factor is recomputed
                                            ' when a code above 9990 meets an empty factor, or
                                            ' when the stored factor itself is above 9990.
                                            If mefaktor2 > 9990 And mefaktor2Alt = 0 Or mefaktor2Alt > 9990 Then
                                                ' Code 9999 reduces to row days ÷ 365; 9998 is
                                                ' months × row days ÷ period days; 9997 is simply
                                                ' the row days.
                                                If mefaktor2 = 9999 Then mefaktor2Alt = m_JahrDif * beizeit / m_tagDIF
                                                If mefaktor2 = 9998 Then mefaktor2Alt = m_MonDif * beizeit / m_tagDIF
                                                If mefaktor2 = 9997 Then mefaktor2Alt = m_tagDIF * beizeit / m_tagDIF
                                                If mefaktor2 = 9996 Then
                                                    ' Replacing 0 with 1 changes the shared month count,
                                                    ' so later rows and the 9998 and 9995 formulas also
                                                    ' see 1.
                                                    If m_MonDif = 0 Then m_MonDif = 1 ' kein Monatsüberschneiden daher kann passieren
                                                    ' For a nonzero m_MonDif this reduces to m_MonDif2 ÷
                                                    ' 12, e.g. 6 months give 0.5.
                                                    mefaktor2Alt = m_MonDif2 / m_MonDif / 12 * m_MonDif
                                                End If
                                                ' Code 9995 is the monthly formula rounded to a
                                                ' whole number, e.g. 5.98 becomes 6.
                                                If mefaktor2 = 9995 Then
                                                    mefaktor2Alt = m_MonDif * beizeit / m_tagDIF
                                                    mefaktor2Alt = Math.Round(mefaktor2Alt)
                                                End If
                                            End If
                                            ' Each factor, recomputed or not, is written back
                                            ' rounded to six decimals.
                                            dgVerbrauch("colMeFaktor", z).Value = FormatNumber(mefaktor2Alt, 6)
                                        End If

                                        ' A factor that differs from its colMeFaktorALT value
                                        ' stays editable.
                                        If dgVerbrauch("colMeFaktorALT", z).Value <> cell.Value Then
                                            dgVerbrauch("colMefaktor", z).ReadOnly = False
                                            dgVerbrauch("colMefaktor", z).Style.BackColor = m_colorActive
                                        Else
                                            If cell.Value = 1 Then
                                            Else
                                                dgVerbrauch("colMefaktor", z).ReadOnly = False
                                                dgVerbrauch("colMefaktor", z).Style.BackColor = m_colorActive
                                            End If
                                            ' When the factor is unchanged, only this test
                                            ' decides: a factor of 1 is locked, and any other
                                            ' value is editable.
                                            If cell.Value <> 1 Then
                                                dgVerbrauch("colMefaktor", z).ReadOnly = False
                                                dgVerbrauch("colMefaktor", z).Style.BackColor = m_colorActive
                                            Else
                                                dgVerbrauch("colMefaktor", z).ReadOnly = True
                                            End If
                                        End If

                                    Case "colPreis"

                                        ' An "LA" row is edited through its readings, and
                                        ' m_zstandaend decides whether the start reading may
                                        ' change.
                                        If myart = "LA" Then
                                            If m_zstandaend = "NEIN" Then
                                                dgVerbrauch("colMengeA", z).ReadOnly = True
                                                dgVerbrauch("colMengeA", z).Style.BackColor = farbearrow
                                            Else
                                                dgVerbrauch("colMengeA", z).ReadOnly = False
                                                dgVerbrauch("colMengeA", z).Style.BackColor = m_colorActive
                                            End If
                                            If m_mode > 0 Then
                                                dgVerbrauch("colMengeE", z).ReadOnly = False
                                                dgVerbrauch("colMengeE", z).Style.BackColor = m_colorActive
                                            Else
                                                dgVerbrauch("colMengeE", z).ReadOnly = True
                                                dgVerbrauch("colMengeE", z).Style.BackColor = farbearrow
                                            End If
                                            ' Here the start minus the end reading is used, e.g.
                                            ' 500 − 200 = 300. A meter constant of 0 leaves the
                                            ' plain difference.
                                            If Not m_zaehlkonstante = 0 Then
                                                dr("Menge") = (menge_alt - menge_neu) * m_zaehlkonstante 'Neuer Verbrauch
                                            Else
                                                dr("Menge") = (menge_alt - menge_neu)
                                            End If
                                            ' The row price is replaced only by a nonzero price
                                            ' from colpreisA, rounded to six decimals.
                                            If Not dgVerbrauch("colpreisA", z).Value = 0 Then
                                                dr("preis") = FormatNumber(dgVerbrauch("colpreisA", z).Value, 6)
                                            End If
                                        Else
                                            ' These columns are hidden for the whole grid as soon
                                            ' as any row other than "LA" reaches its price cell.
                                            dgVerbrauch.Columns("ColPreisA").Visible = False
                                            dgVerbrauch.Columns("ColPreisE").Visible = False
                                            ' "ZD" prices stay locked as set in the colArt branch.
                                            If Not myart = "ZD" Then
                                                dgVerbrauch("colPreis", z).ReadOnly = False
                                                dgVerbrauch("colPreis", z).Style.BackColor = m_colorActive
                                            End If
                                        End If

                                    Case "colWiso"

                                        ' Only the displayed season cell is blanked here, and the
                                        ' wiso field of the row keeps its value.
                                        If Not IsDBNull(dgVerbrauch("colWiso", z).Value) Then
                                            If dgVerbrauch("colWiso", z).Value = "()" Then
                                                dgVerbrauch("colWiso", z).Value = ""
                                            End If
                                        End If

                                End Select

                            End If

                        End If

                    End If
                    Catch ex As Exception
                    End Try

                Next 'zelle

            Next 'Zeile

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The picker's date is copied as dd.MM.yyyy text into the end date box. The warning for an end
    ''' before the start does not undo the change.
    ''' </summary>
    Private Sub dtp1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtp1.Leave
        tbZeitraumBis.Text = dtp1.Value.ToString("dd.MM.yyyy")
        If EMMain.DateToString(tbZeitraumBis.Text) < EMMain.DateToString(tbZeitraumVon.Text) Then MsgBox("Achtung Zählerenddatum ist kleiner als das Beginndatum!", MsgBoxStyle.Exclamation)
    End Sub

    Private Sub tbZeitraumBis_Keydown(sender As Object, e As KeyEventArgs) Handles tbZeitraumBis.KeyDown
    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only when attached with AddHandler.
    ''' </summary>
    Private Sub tbZeitraumBis_TextChanged(sender As Object, e As EventArgs)
        Dim ZeitbisNeu As Date
        Dim ZeitvonNeu As Date
        ZeitvonNeu = tbZeitraumVon.Text
        ' Only a valid 10-character date triggers the reload, so incomplete typing is ignored.
        If EMMain.DatumUeberprüfung(tbZeitraumBis.Text) = True AndAlso tbZeitraumBis.Text.Length = 10 Then
            ZeitbisNeu = tbZeitraumBis.Text
            ' Day and month counts both use the day after the end, e.g. the 1st to the last day of
            ' one month gives 1 month.
            m_tagDIF = Microsoft.VisualBasic.DateDiff(DateInterval.Day, ZeitvonNeu, ZeitbisNeu.AddDays(1))
            m_MonDif = Microsoft.VisualBasic.DateDiff(DateInterval.Month, ZeitvonNeu, ZeitbisNeu.AddDays(1))
            m_JahrDif = m_tagDIF / 365
            tbTag.Text = m_tagDIF
            tbMonat.Text = m_MonDif
            ' The grid is saved before the detail rows are reloaded with an empty range argument.
            speichern()

            Dim Bereich As String = ""
            Call LadenDatenVerbrauchDetail(Bereich)
            ' DatumBerechnen must run before FormatGrid: it clears the prorated quantities and
            ' code-based factors and moves row end dates, and FormatGrid then recalculates from
            ' them.
            DatumBerechnen()
            FormatGrid()
            cmsVerbrauchRechnen(False)
            BerechneGesamtsummen()

            If m_secPolicy.AllowWrite Then cmdSave.Enabled = True

            ' The new end date is stored only after DatumBerechnen, which has just used the
            ' previous one to find the rows to move.
            m_zeitBisFuerEersetzen = ZeitbisNeu
        Else
            ' An empty box stays silent, and shorter text gets its message from the Leave handler
            ' instead.
            If tbZeitraumBis.Text <> String.Empty Then
                If tbZeitraumBis.Text.Length = 10 Then MsgBox("Kein gültiges Datum (dd.mm.yyyy) ", MsgBoxStyle.Information)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only the length is checked, so any 10-character text passes.
    ''' </summary>
    Private Sub tbZeitraumBis_Leave(sender As Object, e As EventArgs) Handles tbZeitraumBis.Leave
        If tbZeitraumBis.Text.Length <> 10 Then
            MsgBox("Kein Gültiges Datum (dd.mm.yyyy). ", MsgBoxStyle.Information)
            Exit Sub
        End If
    End Sub


    ''' <summary>
    ''' Sets the day and month counts and their text boxes without a reload; m_JahrDif is left
    ''' unchanged, and FormatGrid derives it itself.
    ''' </summary>
    Private Sub Set_Zeitraum()
        Dim ZeitbisNeu As Date
        Dim ZeitvonNeu As Date
        ZeitvonNeu = tbZeitraumVon.Text
        ZeitbisNeu = tbZeitraumBis.Text
        ' The same inclusive counts as in the TextChanged handler, e.g. a 31-day month gives 31
        ' days and 1 month.
        m_tagDIF = Microsoft.VisualBasic.DateDiff(DateInterval.Day, ZeitvonNeu, ZeitbisNeu.AddDays(1))
        m_MonDif = Microsoft.VisualBasic.DateDiff(DateInterval.Month, ZeitvonNeu, ZeitbisNeu.AddDays(1))
        tbTag.Text = m_tagDIF
        tbMonat.Text = m_MonDif
    End Sub


    ''' <summary>
    ''' Works directly on the bound DataTable. A single Try covers the whole loop, so a failure on
    ''' one row stops the remaining rows.
    ''' </summary>
    Private Sub DatumBerechnen()
        Try
            Dim dt As DataTable = dgVerbrauch.DataSource
            For Each row As DataRow In DirectCast(dgVerbrauch.DataSource, DataTable).Rows
                ' A null art makes the comparison throw, which ends the loop through the Catch.
                If row("art") = "MO" Or row("art") = "TA" Or row("art") = "JA" Then
                    row("menge") = 0
                End If
                ' Codes 9996 to 9999 are cleared so that FormatGrid recomputes them, while a 9995
                ' factor is recomputed only if its stored value is above 9990.
                If Not IsDBNull(row("ppMefaktor")) Then
                    If (row("ppMefaktor") = 9999) Or (row("ppMefaktor") = 9998) Or (row("ppMefaktor") = 9997) Or (row("ppMefaktor") = 9996) Then
                        row("mefaktor") = 0
                    End If
                End If
                ' Rows with a null zeitbis are not moved.
                If Not IsDBNull(row("zeitbis")) AndAlso CDate(row("zeitbis")) = m_zeitBisFuerEersetzen Then
                    row("zeitbis") = tbZeitraumBis.Text
                    row("zeit_bis") = DatumWandlungToString(tbZeitraumBis.Text)
                End If
            Next
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Totals are recalculated before saving so that the saved values match the grid.
    ''' </summary>
    Private Sub cmdSave_Click(sender As System.Object, e As System.EventArgs) Handles cmdSave.Click
        Try
            BerechneGesamtsummen()
            speichern()
            ' The button is disabled only after a successful save. If the save fails, the
            ' error is shown and the button stays enabled.
            If m_speichernErfolgreich Then cmdSave.Enabled = False
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)

        End Try
    End Sub

End Class
