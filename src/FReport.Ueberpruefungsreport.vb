' Builds an Excel check report that lists, for each meter and each year in a chosen range, whether
' a consumption record exists. It also holds helpers that collect EBB ids and write header labels
' into a cell array. The click handler first turns the selected type keys or EBB keys into a
' comma-separated id list in m_EbbID, using SetEbbID to walk type groups recursively. It then
' queries the meters, fills a 2D array read from the sheet and writes it back in one step.
' SetEbbID and SetEbbIDTyp only append to form fields, so callers must clear those fields before a
' run and trim the trailing comma afterwards.
Imports TORTERIO.BLL
Imports TORTERIO.Tools
Imports TORTERIO.SQL
Imports TORTERIO.Model
Imports TORTERIO.Model.ModelMethods
Imports TORTERIO.XMLStructure
Imports TORTERIO.CustomConfig


#Disable Warning IDE1006 ' Benennungsstile
Partial Public Class FReport
#Enable Warning IDE1006 ' Benennungsstile


    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Collects the EBB ids of the given types and of every type nested below them into m_EbbID.
    ''' Each id is appended with a trailing comma, and the caller trims the final comma. TypId is
    ''' spliced into IN clauses as written, so it must be a comma-separated list of ids such as
    ''' "3,7".
    ''' </summary>
    Private Sub SetEbbID(TypId As String)
        Try


            ' First pass: every EBB that belongs directly to one of the given types.
            Dim Sql As String = "select ebb_id from t_em_ebb where typ_id in (" & TypId & ")"
            Dim datatable As DataTable


            datatable = m_datasource.RunQuery(Sql)
            For Each datarow As DataRow In datatable.Rows
                m_EbbID += datarow("ebb_id") & ","
            Next

            ' A child type is one whose typgruppe equals the typbezeichnung of a given type. The
            ' given types themselves are excluded so they are not visited again at this level. For
            ' example, if type 3 is named "Schule" and types 8 and 9 have typgruppe "Schule", the
            ' method recurses once for "8" and once for "9".
            Sql = "select typ_id from t_em_ebbtyp where typgruppe in (select typbezeichnung from t_em_ebbtyp where typ_id in ( " & TypId & "))  and typ_id not in (" & TypId & ")"
            datatable = m_datasource.RunQuery(Sql)
            If datatable.Rows.Count > 0 Then
                For Each datarow As DataRow In datatable.Rows
                    ' Each child is handled on its own call, which collects its EBBs and then its
                    ' own children, so the walk goes depth-first down the group tree.
                    SetEbbID(CStr(datarow("typ_id")))
                Next
            End If

        Catch ex As Exception
            ' On failure the message is shown and the ids gathered so far stay in m_EbbID.
            MsgBox("Fehler beim setzen der Ebb-ID. " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Same walk as SetEbbID, but the ids go into m_EbbIDTyp, so the two lists build up
    ''' independently of each other.
    ''' </summary>
    Private Sub SetEbbIDTyp(TypId As String)
        Try


            Dim Sql As String = "select ebb_id from t_em_ebb where typ_id in (" & TypId & ")"
            Dim datatable As DataTable


            datatable = m_datasource.RunQuery(Sql)
            For Each datarow As DataRow In datatable.Rows
                m_EbbIDTyp += datarow("ebb_id") & ","
            Next

            Sql = "select typ_id from t_em_ebbtyp where typgruppe in (select typbezeichnung from t_em_ebbtyp where typ_id in ( " & TypId & "))  and typ_id not in (" & TypId & ")"
            datatable = m_datasource.RunQuery(Sql)
            If datatable.Rows.Count > 0 Then
                For Each datarow As DataRow In datatable.Rows
                    SetEbbIDTyp(CStr(datarow("typ_id")))
                Next
            End If

        Catch ex As Exception
            MsgBox("Fehler beim setzen der Ebb-ID. " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Writes 51 header labels into row 1 of a 1-based 2D array, starting at column idxCol and
    ''' moving one column per label, and returns the same array. The array needs at least idxCol +
    ''' 50 columns. idxCol is passed by value, so the caller's column index does not move. Returns
    ''' Nothing if a write fails, for example when the array is too narrow.
    ''' </summary>
    Private Function UeberschriftEBB(x As System.Array, idxCol As Integer)


        Try

            x(1, idxCol) = "LIEGID"
            idxCol += 1
            x(1, idxCol) = "OBJID"
            idxCol += 1
            x(1, idxCol) = "TYP-ID"
            idxCol += 1
            x(1, idxCol) = "Typbezeichnung"
            idxCol += 1
            x(1, idxCol) = "EBB-ID"
            idxCol += 1
            x(1, idxCol) = "EBB-Name"
            idxCol += 1
            x(1, idxCol) = "Zaehler-NR"
            idxCol += 1
            x(1, idxCol) = "jahr"
            idxCol += 1
            x(1, idxCol) = "EN_ART"
            idxCol += 1
            x(1, idxCol) = "ENT_ID"
            idxCol += 1
            x(1, idxCol) = "Energieträger-Kurz"
            idxCol += 1
            x(1, idxCol) = "Energieträger"
            idxCol += 1
            x(1, idxCol) = "Zeit Von"
            idxCol += 1
            x(1, idxCol) = "Zeit Bis"
            idxCol += 1
            x(1, idxCol) = "gmeh"
            idxCol += 1
            x(1, idxCol) = "VersorgerFaktor"
            idxCol += 1
            x(1, idxCol) = "Menge * VersorgerFaktor"
            idxCol += 1
            x(1, idxCol) = "gmko"
            idxCol += 1
            x(1, idxCol) = "Erfassungsmenge"
            idxCol += 1
            x(1, idxCol) = "Einheit"
            idxCol += 1
            x(1, idxCol) = "Zaehler EKZ"
            idxCol += 1
            x(1, idxCol) = "Zaehler Mengenermittlung"
            idxCol += 1
            x(1, idxCol) = "Witterungsabhängig"
            idxCol += 1
            x(1, idxCol) = "Datum ZählerAnfang"
            idxCol += 1
            x(1, idxCol) = "Datum ZählerEnde"
            idxCol += 1
            x(1, idxCol) = "Zählerdauer"
            idxCol += 1
            x(1, idxCol) = "Nachfolger"
            idxCol += 1
            x(1, idxCol) = "Korrekturmenge Jahr"

            idxCol += 1
            x(1, idxCol) = "Korrekturfaktor"
            idxCol += 1
            x(1, idxCol) = "HGTMonatswerte"
            idxCol += 1
            x(1, idxCol) = "HGTJahresswerte"
            idxCol += 1
            x(1, idxCol) = "HgtJahreswerte / HgtMonatswerte"
            idxCol += 1
            x(1, idxCol) = "M2"
            idxCol += 1
            x(1, idxCol) = "M2xHGT"
            idxCol += 1
            x(1, idxCol) = "Ort für HGT"
            idxCol += 1
            x(1, idxCol) = "Basisjahr"
            idxCol += 1
            x(1, idxCol) = "Basis HGT"
            idxCol += 1
            x(1, idxCol) = "HGT Jahreswert / BasisHGT"

            idxCol += 1
            x(1, idxCol) = "Wirtschaftskörper"
            idxCol += 1
            x(1, idxCol) = "Strasse"
            idxCol += 1
            x(1, idxCol) = "Hausnr"
            idxCol += 1
            x(1, idxCol) = "PLZ"
            idxCol += 1
            x(1, idxCol) = "Ort"
            idxCol += 1
            x(1, idxCol) = "Emission"
            idxCol += 1
            x(1, idxCol) = "Emissions-Faktor"
            idxCol += 1
            x(1, idxCol) = "Obergruppe"
            idxCol += 1
            x(1, idxCol) = "Gruppe"
            idxCol += 1
            x(1, idxCol) = "Einheit Energieträger"
            idxCol += 1
            x(1, idxCol) = "Einheiten Faktor"
            idxCol += 1
            x(1, idxCol) = "Ort HGT Monatsberechnung"
            idxCol += 1
            x(1, idxCol) = "HGT für Ort"

            Return x
        Catch ex As Exception
            MsgBox("Fehler beim Schreiben der Überschrift." & ex.Message)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Builds the check report. It resolves the EBB filter, opens a visible Excel workbook, queries
    ''' the meters and writes one row per meter and year, but only for meters that have a
    ''' last-consumption date.
    ''' </summary>
    Private Sub cmdUeberpruefungsreport_Click(sender As Object, e As EventArgs) Handles cmdUeberpruefungsreport.Click
        Dim sql As String = ""
        Dim xLSheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim wb As Microsoft.Office.Interop.Excel.Workbook
        Dim indexlogik As Integer
        Dim indexexcel As Integer
        Dim indexSpalteExcel As Integer
        Dim gesamtAnzahlExcelZeilen As Integer
        Try
            ' Records in the trace log that this report was opened, using the session's user id (0
            ' if none is set).
            TORTERIO.BLL.Trace.WriteLog(m_datasource, TORTERIO.SessionService.Get("UID", 0), "RKV-View", "Energiemanagement", "Report Show", "Überprüfungsreport", String.Empty, True)

            ' Implicit conversion from the text boxes: non-numeric input throws and ends in the
            ' catch block below.
            Dim startjahr As Integer = tbStartjahr.Text
            Dim endjahr As Integer = tbendjahr.Text

            If checkStartEnddatum(startjahr, endjahr) Then

                ' Both lists are cleared here because SetEbbID only appends. Without this, a
                ' second click would reuse ids from the first.
                m_EbbID = ""
                m_EbbTypID = ""
                ' Type selections take priority over single-EBB selections. If neither is present,
                ' m_EbbID stays empty and no EBB filter is applied.
                If m_ebbTypIDs.Count > 0 Then
                    For Each ebbKey As String In m_ebbTypIDs.Keys
                        m_EbbTypID += ebbKey & ","
                    Next
                    m_EbbTypID = m_EbbTypID.TrimEnd(",")
                    SetEbbID(m_EbbTypID) 'dadurch wird automatisch m_EbbID gesetzt
                    m_EbbID = m_EbbID.TrimEnd(",")
                ElseIf m_ebbIDs.Count > 0 Then
                    For Each ebbKey As String In m_ebbIDs.Keys
                        m_EbbID += ebbKey & ","
                    Next
                    m_EbbID = m_EbbID.TrimEnd(",")
                End If


                Dim xlapp As Microsoft.Office.Interop.Excel.Application
                xlapp = CreateObject("Excel.Application")
                xlapp.Visible = True
                xlapp.Workbooks.Add()
                wb = xlapp.Workbooks(1)
                xLSheet = xlapp.Worksheets(1)

                Dim xlRange As Microsoft.Office.Interop.Excel.Range
                xlRange = xLSheet.Range("A1")

                indexexcel = 2
                indexlogik = 1
                indexSpalteExcel = indexlogik


                ' Returns distinct meters with their EBB, type and energy short name. Rows whose
                ' Datum_ende has exactly 12 characters and the two excluded type groups are
                ' dropped.
                sql = " select distinct t_em_ebbtyp.typgruppe,t_em_ebbtyp.typbezeichnung,t_em_ebb.bezeichnung ,en.kurzbez,zae.zaehler_name,zae.zaehler_nr,zae.kunden_nr,zae.DATUM_LVERBRAUCH,zae.zaehler_id,zae.ebb_id, t_em_ebb.bezeichnung"
                sql &= " from t_em_zaehler zae left join t_em_ebb on  zae.ebb_id = t_em_ebb.ebb_id inner join t_em_ebbtyp on t_em_ebbtyp.typ_id = t_em_ebb.typ_id left join t_em_energie en on   zae.energietraeger = en.ent_id"
                sql &= " where  len(Datum_ende) <> 12 and typgruppe <> 'Kuranstalt' and typgruppe <> 'Sonstiges' "
                If m_EbbID.ToString <> String.Empty Then
                    sql &= " and t_em_ebb.ebb_id in (" & m_EbbID & ") "
                ElseIf m_ebbTypIDs.Count > 0 Then
                    sql &= " and 1 = 0 "
                End If
                sql &= "order by t_em_ebbtyp.typgruppe,t_em_ebbtyp.typbezeichnung,t_em_ebb.bezeichnung,en.kurzbez,zaehler_name " & vbNewLine

                Dim datatable As DataTable = m_datasource.RunQuery(sql)

                Dim anzahlJahre As Integer = tbendjahr.Text - tbStartjahr.Text + 1
                ' Each meter can produce at most one row per year, and the extra rows leave room
                ' for the header. Example: 10 meters over 2020–2022 gives 10*3+10 = 40 rows. With
                ' no meters the minimum of 1 keeps the header row.
                gesamtAnzahlExcelZeilen = Math.Max(datatable.Rows.Count * anzahlJahre + datatable.Rows.Count, 1)

                Dim x As System.Array
                x = xLSheet.UsedRange.Value2
                ' The range always covers at least the 26 cells of A1:Z1, so Value2 returns a
                ' 1-based 2D array that can be indexed as x(row, column).
                x = xLSheet.Range("A1:Z" & gesamtAnzahlExcelZeilen & "").Value2
                ' Header labels for columns A to L. Data rows start at row 2 (indexexcel).
                x(1, indexSpalteExcel) = "Jahr"
                indexSpalteExcel += 1
                x(1, indexSpalteExcel) = "Vorhanden J/N"
                indexSpalteExcel += 1
                x(1, indexSpalteExcel) = "Typgruppe"
                indexSpalteExcel += 1
                x(1, indexSpalteExcel) = "Typbezeichnung"
                indexSpalteExcel += 1
                x(1, indexSpalteExcel) = "EBB-Bezeichnung"
                indexSpalteExcel += 1
                x(1, indexSpalteExcel) = "EN-TR"
                indexSpalteExcel += 1
                x(1, indexSpalteExcel) = "Zählername"
                indexSpalteExcel += 1
                x(1, indexSpalteExcel) = "Zählernr."
                indexSpalteExcel += 1
                x(1, indexSpalteExcel) = "Kundennr."
                indexSpalteExcel += 1
                x(1, indexSpalteExcel) = "Letzter Verbrauch"
                indexSpalteExcel += 1
                x(1, indexSpalteExcel) = "Zähler-ID"
                indexSpalteExcel += 1
                x(1, indexSpalteExcel) = "EBB-ID"
                indexSpalteExcel += 1


                xLSheet.Columns("H:H").NumberFormat = "@"
                xLSheet.Columns("I:I").NumberFormat = "@"
                xLSheet.Columns("J:J").NumberFormat = "@"

                For Each datarow As DataRow In datatable.Rows
                    Dim index As Integer = 0
                    ' jahr always equals y, because index starts at 0 and rises by one per pass.
                    For y As Integer = CInt(tbStartjahr.Text) To CInt(tbendjahr.Text)
                        Dim jahr As Integer = tbStartjahr.Text + index
                        ' Column pointer reset to 2 (indexlogik + 1) for each year row; column 1
                        ' holds the year.
                        indexSpalteExcel = indexlogik
                        indexSpalteExcel += 1
                        ' Meters with a null or blank last-consumption date get no rows at all.
                        If Not IsDBNull(datarow("datum_lverbrauch")) Then
                            If Trim(datarow("datum_lverbrauch")) <> String.Empty Then
                                x(indexexcel, indexlogik) = jahr

                                ' Runs one extra query per meter and year. Any matching
                                ' consumption row for this EBB, year and meter counts as "Ja".
                                Dim sqlvorhanden As String = "select gmeh from t_em_verbrauch where ebb_id=" & datarow("ebb_id") & " and jahr='" & jahr & "' and zaehler_id=" & datarow("zaehler_id")
                                If m_datasource.RunQuery(sqlvorhanden).Rows.Count > 0 Then
                                    x(indexexcel, indexSpalteExcel) = "Ja"
                                Else
                                    x(indexexcel, indexSpalteExcel) = "Nein"
                                End If


                                indexSpalteExcel += 1
                                x(indexexcel, indexSpalteExcel) = datarow("typgruppe")
                                indexSpalteExcel += 1
                                x(indexexcel, indexSpalteExcel) = datarow("typbezeichnung")
                                indexSpalteExcel += 1
                                x(indexexcel, indexSpalteExcel) = datarow("bezeichnung")
                                indexSpalteExcel += 1
                                x(indexexcel, indexSpalteExcel) = datarow("kurzbez")
                                indexSpalteExcel += 1
                                x(indexexcel, indexSpalteExcel) = datarow("zaehler_name")
                                indexSpalteExcel += 1
                                x(indexexcel, indexSpalteExcel) = datarow("zaehler_nr")
                                indexSpalteExcel += 1
                                x(indexexcel, indexSpalteExcel) = datarow("kunden_nr")
                                indexSpalteExcel += 1
                                x(indexexcel, indexSpalteExcel) = datarow("datum_lverbrauch")
                                indexSpalteExcel += 1
                                x(indexexcel, indexSpalteExcel) = datarow("zaehler_id")
                                indexSpalteExcel += 1
                                x(indexexcel, indexSpalteExcel) = datarow("ebb_id")
                                indexSpalteExcel += 1
                                ' The row pointer only advances when a row was written, so skipped
                                ' meters leave no blank lines in the sheet.
                                indexexcel += 1
                            End If
                        End If
                        index += 1
                    Next

                Next
                ' Writes the whole array to the sheet in one call rather than cell by cell.
                xLSheet.Range("A1:Z" & gesamtAnzahlExcelZeilen & "").Value2 = x
                xLSheet.Columns("A:Z").EntireColumn.AutoFit
                ' Making the form topmost while the message shows keeps it in front of the visible
                ' Excel window.
                Me.TopMost = True
                MsgBox("Erfolgreich", MsgBoxStyle.Information)
                Me.TopMost = False
            End If
        Catch ex As Exception

            ' The message includes the SQL built so far to show which statement was being
            ' assembled or run.
            MsgBox("Fehler beim Report. " & ex.Message & "  " & sql, MsgBoxStyle.Critical)
        End Try

    End Sub

End Class
