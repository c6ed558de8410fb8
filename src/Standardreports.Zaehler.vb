Partial Public Class Standardreports

    ''' <summary>
    ''' Report "Report Zähler": every meter of the chosen EBBs with its consumption records from
    ''' Startjahr to Endjahr, one row per record (a meter without records gets one row of its
    ''' own), written to a new Excel workbook. The EBBs are chosen as in ReportZaehlerRechts: the
    ''' ticked EBBs, the EBBs of the ticked types and their sub-types, else all EBBs.
    ''' </summary>
    Public Shared Sub ReportZaehler(ByVal m_ds As TORTERIO.XMLStructure.TORTERIODataSource, Startjahr As String, Endjahr As String, t_ebbTypIDs As Dictionary(Of Integer, String), t_ebbids As Dictionary(Of Integer, String))
        Try
            ' The shared m_ebbID is cleared so that IDs from an earlier report call do not carry
            ' over.
            m_ebbID = ""
            Dim ebbTypeID As String = ""
            ' Only the keys are used; each is turned into text and followed by a comma, for
            ' example "3,7,".
            For Each s As String In t_ebbids.Keys
                m_ebbID += s & ","
            Next
            For Each s As String In t_ebbTypIDs.Keys
                ebbTypeID += s & ","
            Next
            ' The fallback below checks m_ebbID only after SetEbbID has run for the chosen types.
            If ebbTypeID <> String.Empty Then SetEbbID(m_ds, ebbTypeID.TrimEnd(","c))
            If m_ebbID = String.Empty Then
                For Each row As DataRow In m_ds.RunQuery("select ebb_id from t_em_ebb").Rows
                    m_ebbID &= row("ebb_id") & ","
                Next
            End If
            m_ebbID = m_ebbID.TrimEnd(","c)
            ' This can only be empty when nothing was chosen and t_em_ebb has no rows.
            If m_ebbID = String.Empty Then
                MsgBox("Kein EBB ausgewählt.", vbExclamation)
                Exit Sub
            End If

            Dim sql As String
            ' The year filter sits in the left join's ON clause, not in WHERE, so a meter without
            ' records in the range still returns one row with empty consumption columns. The 16
            ' selected columns must stay in the same order as ueberschriften, because they are
            ' copied by position.
            sql = "SELECT zae.ebb_id,ebb.bezeichnung,zae.zaehler_nr,zae.zaehler_name,en.en_art,en.name as energietraegername,vers.name as versorgername,zae.zaehlpunkt," & vbCrLf
            ' zeit_von is stored as yyyymmdd and shown as dd.mm.yyyy, so 20230115 becomes
            ' 15.01.2023.
            sql &= "substring(vb.zeit_von,7,2) + '.' + substring(vb.zeit_von,5,2) + '.' + substring(vb.zeit_von,1,4) as zeit_von," & vbCrLf
            sql &= "substring(vb.zeit_bis,7,2) + '.' + substring(vb.zeit_bis,5,2) + '.' + substring(vb.zeit_bis,1,4) as zeit_bis," & vbCrLf
            sql &= "vb.jahr,tarif.tarifabkuerz,vb.gmeh,tarif.mengeneinheit,vb.gmko,vb.gmkonetto" & vbCrLf
            sql &= " FROM T_EM_ZAEHLER zae" & vbCrLf
            sql &= " left join T_EM_VERBRAUCH vb on vb.zaehler_id = zae.zaehler_id and vb.jahr >= @startjahr and vb.jahr <= @endjahr" & vbCrLf
            sql &= " left join t_em_ebb ebb on ebb.ebb_id = zae.ebb_id" & vbCrLf
            sql &= " left join t_em_energie en on en.ent_id = zae.energietraeger" & vbCrLf
            sql &= " left join T_EM_VERSORGER vers on vers.versorger_id = zae.versorger_id" & vbCrLf
            sql &= " left join T_EM_TARIF tarif on tarif.tarif_id = vb.tarif_id" & vbCrLf
            sql &= " WHERE zae.ebb_id = @ebbid" & vbCrLf
            sql &= " order by zae.zaehler_nr,vb.zeit_von"

            Dim t As DataTable = Nothing
            ' Distinct stops a unit listed twice from being queried twice. A non-numeric ID or
            ' year makes CInt throw, which the Catch reports.
            For Each ebbid As String In m_ebbID.Split(","c).Distinct()
                Dim z As DataTable = m_ds.RunQuery(sql, {m_ds.GetNewParameter("startjahr", CInt(Startjahr)), m_ds.GetNewParameter("endjahr", CInt(Endjahr)), m_ds.GetNewParameter("ebbid", CInt(ebbid))})
                ' The first result becomes t, and each later result is merged into it. Rows stay
                ' grouped by unit, in the order the units were listed.
                If t Is Nothing Then t = z Else t.Merge(z)
            Next

            ' t is never Nothing here, because a non-empty m_ebbID always yields at least one ID
            ' for the loop.
            Dim objexcel As Object = CreateObject("Excel.Application")
            ' Excel is left open and visible for the user to work with the result.
            objexcel.Visible = True
            objexcel.Workbooks.Add()
            Dim objWorksheet = objexcel.Worksheets(1)
            objWorksheet.Select()
            ' The block has one header row plus one row per record, so 30 records give A1:P31.
            Dim bereich As String = "A1:P" & t.Rows.Count + 1
            ' Value2 of this range returns a 1-based 2D array with the block's shape, which is
            ' then filled and written back.
            Dim strArray As Array = objWorksheet.Range(bereich).Value2
            Dim ueberschriften() As String = {"EBB-ID", "EBB-Bezeichnung", "Zählernr.", "Zählername", "Art", "Energieträgername", "Versorgername", "Zählpunkt",
                                             "Verbrauch von", "Verbrauch bis", "Jahr", "Tarif", "Menge", "Mengeneinheit", "Kosten (Brutto)", "Kosten (Netto)"}
            For col As Integer = 0 To ueberschriften.Length - 1
                strArray(1, col + 1) = ueberschriften(col)
            Next
            For rowidx As Integer = 0 To t.Rows.Count - 1
                For col As Integer = 0 To ueberschriften.Length - 1
                    ' Data starts at array row 2, below the header. Null values are skipped, so
                    ' those cells stay blank.
                    If Not IsDBNull(t.Rows(rowidx)(col)) Then strArray(rowidx + 2, col + 1) = t.Rows(rowidx)(col)
                Next
            Next
            ' The array goes to Excel in one call, and it covers exactly the range that was read.
            objWorksheet.Range(bereich).Value2 = strArray
            objWorksheet.Columns("A:P").EntireColumn.Autofit()
            objWorksheet.Range("A1:P1").Font.Bold = True
            objWorksheet.Range("A1").Select()
            MsgBox("Bericht erfolgreich.", vbInformation)
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(Standardreports), "Fehler im Bericht " & vbCrLf & ex.Message, ex)
        End Try
    End Sub

End Class
