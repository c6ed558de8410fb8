Imports System.Data.OleDb
Imports TORTERIO.XMLStructure
Imports ISH.Calculation
Imports XMLStructure.Statistik

Partial Public Class Standardreports

    ''' <summary>
    ''' Reporting period bounds and the base year, copied from the arguments of
    ''' Verrechnungsdatenreport; only the two year bounds feed its query.
    ''' </summary>
    Private m_startjahr As Integer
    Private m_endjahr As Integer
    Private m_hgtbasisjahr As Integer
    Private m_ds As TORTERIODataSource
    ''' <summary>
    ''' Shared by every instance and filled by SetEbbID, which appends to it and never clears it, so
    ''' values from repeated calls pile up.
    ''' </summary>
    Public Shared m_ebbID As String = ""
    Private m_gruppenID As Integer = -1
    Private m_einheitenID As Integer = -1
    Private m_emissionsID As Integer = -1
    ''' <summary>
    ''' Comma-separated EBB IDs that Verrechnungsdatenreport pastes as text into the IN clause of
    ''' its query.
    ''' </summary>
    Private m_ebbids As String = ""




    ''' <summary>
    ''' Stores the arguments and shows a progress form, then runs one query over the consumption
    ''' details, writes the result to an Excel file and opens that file. Returns True on success; on
    ''' any exception it shows the message and returns False. EbbID must be a comma-separated ID
    ''' list such as "12,15", because it goes into SQL unchanged.
    ''' </summary>
    Public Function Verrechnungsdatenreport(ds As TORTERIODataSource, Startjahr As Integer, Endjahr As Integer, GruppenID As Integer, EinheitenID As Integer, basisjahr As Integer, EbbID As String, EmissionsID As Integer) As Boolean
        Try
            m_ds = ds
            m_startjahr = Startjahr
            m_endjahr = Endjahr
            m_hgtbasisjahr = basisjahr
            m_gruppenID = GruppenID
            m_einheitenID = EinheitenID
            m_emissionsID = EmissionsID
            m_ebbids = EbbID

            Dim f As New FProgress
            f.Show()
            FReport.WriteToProgressbar(f, "", "Beginn des Berichts")


            Dim sql As String = ""

            sql = sql & "select distinct ebb.ebb_id as 'EBB-ID',ebb.BEZEICHNUNG as 'EBB-Bezeichnung', vd.VB_ID as 'VerbrauchsID', z.ENERGIETRAEGER as 'Energieträger'," & vbNewLine
            sql = sql & "e.EN_ART as 'EN-ART', v.jahr as 'Verbrauchsjahr', z.ZAEHLER_NR as 'Zählernr.'," & vbNewLine
            ' Assumes the stored value is YYYYMMDD text and reorders its pieces into DD.MM.YYYY;
            ' characters 7-8 give the day, 5-6 the month and 1-4 the year.
            sql = sql & "substring(vd.zeit_von,7,2) + '.' + substring(vd.zeit_von,5,2) + '.'+ substring(vd.zeit_von,1,4) as 'ZählerZeitvon'," & vbNewLine
            sql = sql & "substring(vd.zeit_bis,7,2) + '.' + substring(vd.zeit_bis,5,2) + '.'+ substring(vd.zeit_bis,1,4) as 'ZählerZeitbis'," & vbNewLine
            sql = sql & "v.TARIF_ID as 'TarifID', t.BEZEICHNUNG as 'Tarifbezeichnung', vd.posnr as 'PosNr.', ar.kurzname as 'ArtikelKurzname'," & vbNewLine
            ' Uses the supplier-specific article text when it is non-empty; if it is missing, LEN
            ' of NULL is NULL, so the test fails and the general article name is used.
            sql = sql & "case when len(art.av_name) > 0 then art.av_name  else ar.name end as 'Artikelbezeichnung'," & vbNewLine
            sql = sql & "ar.art as Art, vd.vmenge as VMenge, vd.menge as Menge, vd.preis as Preis, ar.mwst as 'Mwst.', " & vbNewLine
            sql = sql & "'(' +ar.wiso+ ')' as 'Wi/So'," & vbNewLine
            ' Line amount from quantity, price and quantity factor; for example, 100 × 0.25 × 1
            ' gives 25.
            sql = sql & "(vd.menge * vd.PREIS * vd.MEFAKTOR) as 'Menge*Preis*FaktorMenge'," & vbNewLine
            sql = sql & "ar.mengeneinheit as 'Mengeneinheit'," & vbNewLine
            sql = sql & "t.mengeneinheit as 'Mengeneinheit Tarif'," & vbNewLine
            sql = sql & "v.anmerkung as Anmerkung, ebb.LIEGID as LIEGID, ebb.ObjID as 'OBJID'" & vbNewLine
            sql = sql & "from t_em_verbrauch_detail vd" & vbNewLine
            sql = sql & "left join t_em_artikel ar on vd.artikel_id = ar.artikel_id" & vbNewLine

            sql = sql & "left join t_em_artikel_text art on vd.artikel_id = art.artikel_id and vd.versorger_id = art.versorger_id" & vbNewLine
            sql = sql & "left join t_em_tarif_artikel ta on vd.artikel_id = ta.artikel_id and ta.tarif_id = vd.tarif_id and vd.posnr= ta.posnr" & vbNewLine

            sql = sql & "left join t_em_tarif t on vd.tarif_id = t.tarif_id	" & vbNewLine
            sql = sql & "left join t_em_zaehler z on vd.zaehler_id = z.zaehler_id" & vbNewLine
            sql = sql & "left join T_EM_VERBRAUCH v on v.VB_ID = vd.VB_ID" & vbNewLine
            sql = sql & "left join T_EM_ENERGIE e on z.ENERGIETRAEGER = e.ENT_ID" & vbNewLine
            sql = sql & "left join T_EM_EBB  ebb on ebb.EBB_ID = vd.EBB_ID" & vbNewLine
            ' The year test uses a column of the left-joined T_EM_VERBRAUCH. Detail rows with no
            ' matching consumption header therefore drop out, as with an inner join. The year
            ' range includes both Startjahr and Endjahr.
            sql = sql & "where vd.EBB_ID in (" & m_ebbids & ")  and v.jahr >= " & m_startjahr & " and v.jahr <=  " & m_endjahr & vbNewLine

            ' Groups the rows by year, then by energy carrier, then by consumption and position,
            ' so the lines of each bill sit together.
            sql = sql & "order by v.JAHR, z.ENERGIETRAEGER, vd.VB_ID, vd.POSNR" & vbNewLine

            Dim dtDaten As DataTable = ds.RunQuery(sql)
            dtDaten.TableName = "Verrechnungsdaten"
            Dim dsExcel As New DataSet

            dsExcel.Tables.Add(dtDaten)

            Dim eConfig As New TORTERIO.BLL.Report.ExcelReportConfig("ExcelExport")
            eConfig.TemplatePath = ""
            eConfig.WriteHeaders = True
            ' Headers go to row 1 starting at A1 and the data follows directly below, so the sheet
            ' begins at its top-left corner.
            eConfig.DataStartCell = "A1"
            eConfig.DataTableColumnCheckStartCell = "A1"
            eConfig.PreserveRowsBelowData = False
            eConfig.FilterHeaderActive = True
            eConfig.BoldHeader = True
            TORTERIO.BLL.Report.Excel.WriteExcel(m_ds, dsExcel, eConfig, False)
            ' Starting a file path opens the written workbook in the application registered for
            ' its type.
            System.Diagnostics.Process.Start(eConfig.OutPutPath)


            Return True

        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Writes the 26 column labels of the report query in the same order, side by side in row
    ''' idxRow, beginning at idxCol. idxCol is passed ByVal, so the caller's index does not change.
    ''' Returns the same array, or Nothing after a message box if a write fails, for example when
    ''' the array has too few columns.
    ''' </summary>
    Private Function WriteUebeschrift(x As Array, idxRow As Integer, idxCol As Integer) As Array
        Try
            x(idxRow, idxCol) = "EBB-ID"
            idxCol += 1
            x(idxRow, idxCol) = "EBB-Bezeichnung"
            idxCol += 1
            x(idxRow, idxCol) = "VerbrauchsID"
            idxCol += 1
            x(idxRow, idxCol) = "Energieträger"
            idxCol += 1
            x(idxRow, idxCol) = "EN-ART"
            idxCol += 1
            x(idxRow, idxCol) = "Verbrauchsjahr"
            idxCol += 1
            x(idxRow, idxCol) = "Zählernr."
            idxCol += 1
            x(idxRow, idxCol) = "Zähler Zeitvon"
            idxCol += 1
            x(idxRow, idxCol) = "Zähler Zeitbis"
            idxCol += 1
            x(idxRow, idxCol) = "TarifID"
            idxCol += 1
            x(idxRow, idxCol) = "Tarifbezeichnung"
            idxCol += 1
            x(idxRow, idxCol) = "PosNr."
            idxCol += 1
            x(idxRow, idxCol) = "ArtikelKurzname"
            idxCol += 1
            x(idxRow, idxCol) = "Artikelbezeichnung"
            idxCol += 1
            x(idxRow, idxCol) = "Art"
            idxCol += 1
            x(idxRow, idxCol) = "VMenge"
            idxCol += 1
            x(idxRow, idxCol) = "Menge"
            idxCol += 1
            x(idxRow, idxCol) = "Preis"
            idxCol += 1
            x(idxRow, idxCol) = "Mwst."
            idxCol += 1
            x(idxRow, idxCol) = "Wi/So"
            idxCol += 1
            x(idxRow, idxCol) = "Menge*Preis*FakorMenge"
            idxCol += 1
            x(idxRow, idxCol) = "Mengeneinheit"
            idxCol += 1
            x(idxRow, idxCol) = "Mengeneinheit Tarif"
            idxCol += 1
            x(idxRow, idxCol) = "Anmerkung"
            idxCol += 1
            x(idxRow, idxCol) = "LIEGID"
            idxCol += 1
            x(idxRow, idxCol) = "OBJID"
            idxCol += 1


            Return x
        Catch ex As Exception
            MsgBox("Fehler beim Schreiben der Überschrift.", MsgBoxStyle.Critical)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Collects the EBB IDs for the given type IDs into the shared m_ebbID, then recurses into
    ''' related types.
    ''' </summary>
    Public Shared Sub SetEbbID(m_ds As TORTERIODataSource, TypId As String)
        Dim sql As String
        Dim dtMain As DataTable
        Dim dtTypes As DataTable

        Try
            sql = "select ebb_id from t_em_ebb where typ_id in (" & TypId & ")"
            dtMain = m_ds.RunQuery(sql)

            For Each dRow As DataRow In dtMain.Rows
                ' Each ID is followed by a comma, so the collected string always ends with one.
                m_ebbID = m_ebbID & dRow("ebb_id") & ","
            Next


            ' Finds the types whose typgruppe equals the typbezeichnung of one of the given types,
            ' leaving out the given types themselves. Their EBBs are added by the recursive calls.
            sql = "select typ_id from t_em_ebbtyp where typgruppe in (select typbezeichnung from t_em_ebbtyp where typ_id in ( " & TypId & "))  and typ_id not in (" & TypId & ")"
            dtTypes = m_ds.RunQuery(sql)

            If dtTypes.Rows.Count > 0 Then
                For Each dRow As DataRow In dtTypes.Rows
                    ' Each related type is handled on its own, so its EBB IDs and those of its own
                    ' related types are appended to the same shared string.
                    Call SetEbbID(m_ds, CStr(dRow("typ_id")))
                Next
            End If


        Catch ex As Exception
            MsgBox("Fehler beim setzen der EBB-ID. " & ex.Message, MsgBoxStyle.Critical)

        End Try

    End Sub


End Class
