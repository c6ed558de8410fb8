' Handles the report and import buttons of the FReport form. Most handlers read the current
' selection from the form's controls and fields and pass it to a report or import routine. Several
' report handlers share one preparation step. That step writes a comma-separated building list
' into the form field m_EbbID, built from the m_ebbIDs keys and then from SetEbbID for the
' selected types, and falls back to every ebb_id in t_em_ebb when the list is still empty. Other
' handlers pass the m_ebbIDs and m_ebbTypIDs dictionaries directly, and one handler renumbers the
' sortierung column of t_em_zaehler along NachfolgeZaehler links.
Imports TORTERIO
Imports TORTERIO.XMLStructure
Imports TORTERIO.LogHandler
Imports TORTERIO.BLL




Partial Public Class FReport
    Inherits System.Windows.Forms.Form

#Region " Private Declarations"

#End Region

#Region "Report"

    ''' <summary>
    ''' Builds the building list, logs the call and runs Energietraeger.cmdReportLeistungVerbrauch,
    ''' showing success or failure in a message box. Any exception lands in the Catch and is shown
    ''' with its message, including a failed CInt on a non-numeric control value.
    ''' </summary>
    Private Sub cmdVerbrauchMonatmitLeistung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVerbrauchMonatmitLeistung.Click
        Try
            ' The trace entry is written before any work, so the call is logged even when the
            ' report fails later.
            Trace.WriteLog(m_datasource, CInt(SessionService.Get("UID", 0)), "RKV-View", "Energiemanagement", "Report Show", "Energieträger Gebäudepool", String.Empty, True)
            ' m_EbbID is a form field shared by all report handlers, so it is cleared first;
            ' otherwise keys from a previous click would be appended to.
            m_EbbID = ""
            Dim ebbtyp = ""
            ' Each selected building key gets a trailing comma: keys 5 and 7 give "5,7,", and the
            ' last comma is trimmed further down.
            If m_ebbIDs.Count > 0 Then
                For Each key As String In m_ebbIDs.Keys
                    m_EbbID &= key & ","
                Next
            End If

            ' Selected building type keys are joined the same way into ebbtyp.
            For Each key2 As String In m_ebbTypIDs.Keys
                ebbtyp &= key2 & ","
            Next
            If ebbtyp <> String.Empty Then ebbtyp = ebbtyp.TrimEnd(",")

            ' SetEbbID is called only when at least one type is selected; the empty check below
            ' sees whatever m_EbbID holds after that call.
            If ebbtyp <> String.Empty Then

                SetEbbID(ebbtyp)
            End If

            ' When neither buildings nor types produced any ids, every ebb_id in t_em_ebb is used,
            ' so the report covers all buildings instead of none.
            If m_EbbID = String.Empty Then
                Dim dt1 As DataTable = m_datasource.RunQuery("select ebb_id from t_em_ebb")

                For Each dr As DataRow In dt1.Rows
                    m_EbbID &= dr("ebb_id") & ","
                Next
            End If
            ' TrimEnd removes only trailing commas: "5,7," becomes "5,7", and an empty list stays
            ' empty.
            If Not m_EbbID Is Nothing Then m_EbbID = m_EbbID.TrimEnd(",")


            Dim energietraeger As New Energietraeger

            ' Years and the base value are read as text and converted with CInt; group, unit and
            ' emission come from the combo boxes' SelectedValue.
            If energietraeger.cmdReportLeistungVerbrauch _
            (m_datasource, _
            CInt(tbStartjahr.Value.ToString), _
            CInt(tbendjahr.Value.ToString), _
            CInt(cbgruppe.SelectedValue), _
            CInt(cbEinheit.SelectedValue), _
            CInt(tbhgtbasis.Value.ToString), _
            m_EbbID, _
            CInt(cbEmission.SelectedValue) _
            ) = True Then
                Me.TopMost = True
                MsgBox("Report erfolgreich.")
            Else
                Me.TopMost = True
                MsgBox("Report Nicht erfolgreich.")
            End If

            ' TopMost is set for either result message and reset here afterwards, so the form does
            ' not stay above other windows.
            Me.TopMost = False

        Catch ex As Exception
            MsgBox("Fehler beim Report " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Renumbers sortierung for all meters so that a meter and the meters whose NachfolgeZaehler
    ''' points to it get consecutive numbers, following predecessor links backwards from each meter.
    ''' </summary>
    Private Sub cmdNachfolgezaehler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNachfolgezaehler.Click

        ' Clearing every sortierung first lets an empty value mean "not numbered yet" in the loop
        ' below.
        Dim strSQLUpdate As String = "update t_em_zaehler set sortierung=''"
        m_datasource.ExcecuteNonQuery(strSQLUpdate)


        Dim strSQL As String = ""

        Dim int_Zählnummer As Integer = 1
        ' Meters are walked by building, then energy type, then id; the left join keeps meters
        ' whose energy carrier has no row in T_EM_ENERGIE.
        strSQL = "select zaehler_id,NachfolgeZaehler,en_art,ebb_id from t_em_zaehler left join T_EM_ENERGIE on T_EM_ZAEHLER.ENERGIETRAEGER = T_EM_ENERGIE.ENT_ID "
        strSQL &= " order by ebb_id,en_art,zaehler_id"
        Dim dt As DataTable = m_datasource.RunQuery(strSQL)

        For Each dr As DataRow In dt.Rows
            ' sortierung is read again for each row because dt is a snapshot taken before the
            ' loop, while updates for earlier meters may already have numbered this one.
            Dim strSQLsort As String = "select sortierung from t_em_zaehler where zaehler_id=" & dr("zaehler_id")
            Dim dtsort As DataTable = m_datasource.RunQuery(strSQLsort)
            If dtsort.Rows(0)("sortierung").ToString.Length <> 0 Then
                'dieser Zähler ist -> wurde schon verarbeitet!
            Else
                ' Finds the direct predecessors, meaning the meters whose NachfolgeZaehler is this
                ' meter.
                strSQL = "select nachfolgezaehler,zaehler_id from t_em_zaehler where nachfolgezaehler='" & dr("zaehler_id") & "'"
                Dim dt1 As DataTable = m_datasource.RunQuery(strSQL)

                ' Example with counter 3 and chain P2 -> P1 -> M: M gets 3, P1 gets 4, P2 gets 5,
                ' the search for predecessors of P2 finds none, and the final increment leaves the
                ' counter at 6.
                If dt1.Rows.Count > 0 Then

                    'Zähler mit ältestem nachfolgezaehler gefunden
                    'set neue Nummer
                    Dim strsql2 As String = " update t_em_zaehler set sortierung='" & int_Zählnummer & "' where zaehler_id='" & dr("zaehler_id") & "' "
                    ' The meter itself takes the current number before any of its predecessors.
                    m_datasource.ExcecuteNonQuery(strsql2)

                    'Datensätz mit nachfolgezähler=Zähler suchen 

                    int_Zählnummer += 1

                    ' All direct predecessors share the next number, because this update matches
                    ' every row whose NachfolgeZaehler is this meter.
                    strsql2 = "update t_em_zaehler set sortierung='" & int_Zählnummer & "' where nachfolgezaehler='" & dr("zaehler_id") & "'"
                    m_datasource.ExcecuteNonQuery(strsql2)
                    ' Only the first predecessor, dt1.Rows(0), is followed further, and each
                    ' nested step repeats this one level further back, up to five levels.
                    ' Predecessors deeper than that, or behind the other rows of dt1, keep an
                    ' empty sortierung until the outer loop reaches them.
                    strSQL = "select nachfolgezaehler,zaehler_id from t_em_zaehler where nachfolgezaehler='" & dt1.Rows(0)("zaehler_id") & "'"
                    Dim dt2 As DataTable = m_datasource.RunQuery(strSQL)
                    If dt2.Rows.Count > 0 Then
                        int_Zählnummer += 1

                        strsql2 = "update t_em_zaehler set sortierung='" & int_Zählnummer & "' where nachfolgezaehler='" & dt1.Rows(0)("zaehler_id") & "'"
                        m_datasource.ExcecuteNonQuery(strsql2)

                        strSQL = "select nachfolgezaehler,zaehler_id from t_em_zaehler where nachfolgezaehler='" & dt2.Rows(0)("zaehler_id") & "'"
                        Dim dt3 As DataTable = m_datasource.RunQuery(strSQL)

                        If dt3.Rows.Count > 0 Then
                            int_Zählnummer += 1

                            strsql2 = "update t_em_zaehler set sortierung='" & int_Zählnummer & "' where nachfolgezaehler='" & dt2.Rows(0)("zaehler_id") & "'"
                            m_datasource.ExcecuteNonQuery(strsql2)

                            strSQL = "select nachfolgezaehler,zaehler_id from t_em_zaehler where nachfolgezaehler='" & dt3.Rows(0)("zaehler_id") & "'"
                            Dim dt4 As DataTable = m_datasource.RunQuery(strSQL)
                            If dt4.Rows.Count > 0 Then
                                int_Zählnummer += 1

                                strsql2 = "update t_em_zaehler set sortierung='" & int_Zählnummer & "' where nachfolgezaehler='" & dt3.Rows(0)("zaehler_id") & "'"
                                m_datasource.ExcecuteNonQuery(strsql2)

                                strSQL = "select nachfolgezaehler,zaehler_id from t_em_zaehler where nachfolgezaehler='" & dt4.Rows(0)("zaehler_id") & "'"
                                Dim dt5 As DataTable = m_datasource.RunQuery(strSQL)
                                If dt5.Rows.Count > 0 Then
                                    int_Zählnummer += 1

                                    strsql2 = "update t_em_zaehler set sortierung='" & int_Zählnummer & "' where nachfolgezaehler='" & dt4.Rows(0)("zaehler_id") & "'"
                                    m_datasource.ExcecuteNonQuery(strsql2)
                                End If

                            End If
                        End If
                    End If
                Else

                    ' A meter without predecessors increments before its update and again after
                    ' it, which leaves a gap: with counter 1 it gets '2', and the next meter
                    ' starts at 3.
                    int_Zählnummer += 1
                    Dim str As String = ""

                    str = "update t_em_zaehler set sortierung='" & int_Zählnummer & "' where zaehler_id='" & dr("zaehler_id") & "'"
                    m_datasource.ExcecuteNonQuery(str)
                End If
                int_Zählnummer += 1
            End If
        Next


        ' This handler has no Try, so a failing query ends it before this message, and the numbers
        ' written up to that point stay in the table.
        MsgBox("Zählersortierung erfolgreich")
    End Sub

    ''' <summary>
    ''' Returns every ebb_id of t_em_ebb as "1,2,3" with no trailing comma, or an empty string for
    ''' an empty table; the query runs through the form's m_datasource field. On any error it shows
    ''' a message box and returns Nothing, so callers must handle both an empty string and Nothing.
    ''' </summary>
    Function GetAllEbbIDs(ByVal m_ds As TORTERIODataSource) As String
        Try

            Dim result As String = ""

            Dim dt1 As DataTable = m_datasource.RunQuery("select ebb_id from t_em_ebb")

            For Each dr As DataRow In dt1.Rows
                result &= dr("ebb_id") & ","
            Next
            If Not result Is Nothing Then result = result.TrimEnd(",")
            Return result
        Catch ex As Exception
            MsgBox("Fehler beim Auslesen der EbbIDs", MsgBoxStyle.Critical)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Same preparation as the consumption report, but the building list goes to
    ''' Standardreports.Verrechnungsdatenreport.
    ''' </summary>
    Private Sub cmdVerrechnungsreports_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVerrechnungsreports.Click
        Try
            Trace.WriteLog(m_datasource, CInt(SessionService.Get("UID", 0)), "RKV-View", "Energiemanagement", "Report Show", "Energieträger Gebäudepool", String.Empty, True)
            m_EbbID = ""
            Dim ebbtyp = ""
            If m_ebbIDs.Count > 0 Then
                For Each key As String In m_ebbIDs.Keys
                    m_EbbID &= key & ","
                Next
            End If

            For Each key2 As String In m_ebbTypIDs.Keys
                ebbtyp &= key2 & ","
            Next
            If ebbtyp <> String.Empty Then ebbtyp = ebbtyp.TrimEnd(",")

            If ebbtyp <> String.Empty Then

                SetEbbID(ebbtyp)
            End If

            If m_EbbID = String.Empty Then
                Dim dt1 As DataTable = m_datasource.RunQuery("select ebb_id from t_em_ebb")

                For Each dr As DataRow In dt1.Rows
                    m_EbbID &= dr("ebb_id") & ","
                Next
            End If
            If Not m_EbbID Is Nothing Then m_EbbID = m_EbbID.TrimEnd(",")


            Dim StandRep As New Standardreports

            If StandRep.Verrechnungsdatenreport _
            (m_datasource, _
            CInt(tbStartjahr.Value.ToString), _
            CInt(tbendjahr.Value.ToString), _
            CInt(cbgruppe.SelectedValue), _
            CInt(cbEinheit.SelectedValue), _
            CInt(tbhgtbasis.Value.ToString), _
            m_EbbID, _
            CInt(cbEmission.SelectedValue) _
            ) = True Then
                Me.TopMost = True
                MsgBox("Report erfolgreich.")
            Else
                Me.TopMost = True
                MsgBox("Report Nicht erfolgreich.")
            End If

            Me.TopMost = False

        Catch ex As Exception
            MsgBox("Fehler beim Report " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same preparation again, this time feeding Energietraeger.cmdReportArtikelSummeDetail.
    ''' </summary>
    Private Sub cmdReportArtikelSummeDetail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReportArtikelSummeDetail.Click

        Try
            Trace.WriteLog(m_datasource, CInt(SessionService.Get("UID", 0)), "RKV-View", "Energiemanagement", "Report Show", "Energieträger Gebäudepool", String.Empty, True)
            m_EbbID = ""
            Dim ebbtyp = ""
            If m_ebbIDs.Count > 0 Then
                For Each key As String In m_ebbIDs.Keys
                    m_EbbID &= key & ","
                Next
            End If

            For Each key2 As String In m_ebbTypIDs.Keys
                ebbtyp &= key2 & ","
            Next
            If ebbtyp <> String.Empty Then ebbtyp = ebbtyp.TrimEnd(",")

            If ebbtyp <> String.Empty Then

                SetEbbID(ebbtyp)
            End If

            If m_EbbID = String.Empty Then
                Dim dt1 As DataTable = m_datasource.RunQuery("select ebb_id from t_em_ebb")

                For Each dr As DataRow In dt1.Rows
                    m_EbbID &= dr("ebb_id") & ","
                Next
            End If
            If Not m_EbbID Is Nothing Then m_EbbID = m_EbbID.TrimEnd(",")


            Dim energietraeger As New Energietraeger

            If energietraeger.cmdReportArtikelSummeDetail _
            (m_datasource, _
            CInt(tbStartjahr.Value.ToString), _
            CInt(tbendjahr.Value.ToString), _
            CInt(cbgruppe.SelectedValue), _
            CInt(cbEinheit.SelectedValue), _
            CInt(tbhgtbasis.Value.ToString), _
            m_EbbID, _
            CInt(cbEmission.SelectedValue) _
            ) = True Then
                Me.TopMost = True
                MsgBox("Report erfolgreich.")
            Else
                Me.TopMost = True
                MsgBox("Report Nicht erfolgreich.")
            End If

            Me.TopMost = False

        Catch ex As Exception
            MsgBox("Fehler beim Report " & ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Any failure from Process.Start, such as a missing file or no associated program, is
    ''' swallowed and the method simply returns.
    ''' </summary>
    Private Sub ExcelDocViewer(ByVal fileName As String)
        Try
            ' open the document with the default application
            Process.Start(fileName)
        Catch
            Exit Sub
        End Try


    End Sub

    ''' <summary>
    ''' Passes the years as text and the selection dictionaries themselves rather than the joined
    ''' m_EbbID, so this form's fallback to all ebb_id values does not apply here.
    ''' </summary>
    Private Sub cmdReportZaehler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReportZaehler.Click
        Try
            Standardreports.ReportZaehler(m_datasource, tbStartjahr.Value.ToString, tbendjahr.Value.ToString, m_ebbTypIDs, m_ebbIDs)
        Catch ex As Exception
            MsgBox("Fehler beim Erstellen der Berichts. " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Errors go to LogHandler.ShowError with the form type as source instead of a plain message
    ''' box.
    ''' </summary>
    Private Sub cmdRSEBericht_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRSEBericht.Click
        Try
            Standardreports.ReportZaehlerRSE(m_datasource, m_ebbTypIDs, m_ebbIDs)
        Catch ex As Exception
            LogHandler.ShowError(GetType(FReport), " " & vbNewLine & ex.Message, ex)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Same call pattern as the RSE report, with the two selection dictionaries passed unchanged.
    ''' </summary>
    Private Sub cmdButtonMehrfachzaehler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdButtonMehrfachzaehler.Click
        Try
            Standardreports.ReportSubzaehlerMehrfach(m_datasource, m_ebbTypIDs, m_ebbIDs)
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FReport), " " & vbNewLine & ex.Message, ex)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' No Try here: an exception from the report call is not handled in this handler.
    ''' </summary>
    Private Sub cmdReportZaehlpunkte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReportZaehlpunkte.Click
        Standardreports.ReportZaehlpunktLieferant(m_datasource)

    End Sub

    ''' <summary>
    ''' Uses only the start year plus the free text of tbEbb, both passed as strings; like the
    ''' handler above, it catches no exceptions.
    ''' </summary>
    Private Sub cmdReportEBBBez_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReportEBBBez.Click
        Standardreports.ReportEBBBezVerbrauch(m_datasource, tbStartjahr.Value.ToString, tbEbb.Text.ToString)

    End Sub

#End Region

#Region "Imports"

    ''' <summary>
    ''' Runs the HGT import against the whole data source and shows any error through
    ''' LogHandler.ShowError.
    ''' </summary>
    Private Sub ImportHGTPVAToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportHGTPVAToolStripMenuItem.Click
        Try
            Importfunktionen.Import_alle_HGT(m_datasource)
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FReport), " " & ex.Message, ex)
            Exit Sub
        End Try

    End Sub

    Private Sub cmdExcelStromKostenVergleich_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExcelStromKostenVergleich.Click
        Try
            ' Passes the building dictionary and the years converted to integers; the empty string
            ' and "E" go through unchanged as the last two arguments.
            Standardreports.ReportKostenVerbrauchVergleich(m_datasource, m_ebbIDs, CInt(tbStartjahr.Value.ToString), CInt(tbendjahr.Value.ToString), "", "E")
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FReport), "Fehler " & vbNewLine & ex.Message, ex)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Same preparation as the other Energietraeger reports, but errors are shown through
    ''' LogHandler.ShowError with a report-specific text.
    ''' </summary>
    Private Sub cmdEnergietraegerDetailGruppe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEnergietraegerDetailGruppe.Click
        Try
            Trace.WriteLog(m_datasource, CInt(SessionService.Get("UID", 0)), "RKV-View", "Energiemanagement", "Report Show", "Energieträger Gebäudepool", String.Empty, True)
            m_EbbID = ""
            Dim ebbtyp = ""
            If m_ebbIDs.Count > 0 Then
                For Each key As String In m_ebbIDs.Keys
                    m_EbbID &= key & ","
                Next
            End If

            For Each key2 As String In m_ebbTypIDs.Keys
                ebbtyp &= key2 & ","
            Next
            If ebbtyp <> String.Empty Then ebbtyp = ebbtyp.TrimEnd(",")

            If ebbtyp <> String.Empty Then

                SetEbbID(ebbtyp)
            End If

            If m_EbbID = String.Empty Then
                Dim dt1 As DataTable = m_datasource.RunQuery("select ebb_id from t_em_ebb")

                For Each dr As DataRow In dt1.Rows
                    m_EbbID &= dr("ebb_id") & ","
                Next
            End If
            If Not m_EbbID Is Nothing Then m_EbbID = m_EbbID.TrimEnd(",")


            Dim energietraeger As New Energietraeger

            If energietraeger.cmdReportEnergietraegerDetailGruppiert _
            (m_datasource, _
            CInt(tbStartjahr.Value.ToString), _
            CInt(tbendjahr.Value.ToString), _
            CInt(cbgruppe.SelectedValue), _
            CInt(cbEinheit.SelectedValue), _
            CInt(tbhgtbasis.Value.ToString), _
            m_EbbID, _
            CInt(cbEmission.SelectedValue) _
            ) = True Then
                Me.TopMost = True
                MsgBox("Report erfolgreich.")
            Else
                Me.TopMost = True
                MsgBox("Report Nicht erfolgreich.")
            End If

            Me.TopMost = False

        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FReport), "Fehler beim Report Energieträgerdetail gruppiert " & vbNewLine & ex.Message, ex)
            Exit Sub
        End Try
    End Sub

#End Region

End Class
