' Checks a comma-separated list of EBB ids over a range of years for HGT rows, their month values
' and a reference quantity with bezgr_id 1. Each problem found becomes a row in an in-memory
' warning table, which is finally bound to the progress form's warning grid.
' UeberpruefungsAusagabe drives the work: it runs the queries through the data source and hands
' each HGT row to UeberpruefungHGT. Both of them record findings through WriteToProgressDatatable.
' The data source is stored in a field only by UeberpruefungsAusagabe, so UeberpruefungHGT relies
' on that call having happened first.
Imports TORTERIO.XMLStructure
Imports System.Data.SqlClient
Imports System.Data
Imports System.Linq


Public Class Ueberpruefung

    Dim m_ds As TORTERIO.XMLStructure.TORTERIODataSource
    ''' <summary>
    ''' Collects warnings for the lifetime of the instance and is never cleared, so a second check
    ''' on the same object appends to the earlier rows.
    ''' </summary>
    Dim m_dt As New DataTable

    Public Sub New()
        Call LoadStrukturProgressdatatable()

    End Sub

#Region "Datenvorbereitung"

    ''' <summary>
    ''' Columns are untyped. WriteToProgressDatatable addresses them in lower case ("bezeichnung",
    ''' "jahr"), which DataTable resolves case-insensitively.
    ''' </summary>
    Private Sub LoadStrukturProgressdatatable()
        Try
            m_dt.Columns.Add("EBBID")
            m_dt.Columns.Add("Bezeichnung")
            m_dt.Columns.Add("Jahr")
            m_dt.Columns.Add("Meldung")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Public Function UeberpruefungsAusagabe(ByVal ds As TORTERIODataSource, ByVal Startjahr As Integer, ByVal Endjahr As Integer, ByVal Ebbids As String, ByVal tformProgress As FProgress) As Boolean
        Try
            m_ds = ds

            ' Each piece is converted to Integer by the For Each below, so a non-numeric piece
            ' throws, lands in the Catch and yields False.
            Dim EBBID() As String = Ebbids.ToString.Split(",")
            Dim tausgabe As String = ""
            tformProgress.ProgressBar1.Visible = True
            tformProgress.ProgressBar1.Minimum = 0
            ' Skipped -1 entries still count toward Maximum: for "5,-1,7" Maximum is 3 while Value
            ' only reaches 2.
            tformProgress.ProgressBar1.Maximum = EBBID.Length
            Dim tsql As String = ""

            For Each tEBBID As Integer In EBBID
                If tEBBID = -1 Then Continue For
                tformProgress.ProgressBar1.Value = tformProgress.ProgressBar1.Value + 1

                ' The range is inclusive. If Startjahr is greater than Endjahr, no year is checked
                ' and only the reference-quantity test runs.
                For tjahr As Integer = Startjahr To Endjahr
                    ' HGT data is only demanded for years in which the EBB has consumption rows in
                    ' t_em_verbrauch.
                    Dim tsqlbase As String = "select ebb_id from t_em_verbrauch where ebb_id=" & tEBBID & " and jahr='" & tjahr & "'"
                    Dim dt3 As DataTable = m_ds.RunQuery(tsqlbase)
                    If dt3.Rows.Count > 0 Then
                        tsql = "select t_em_hgt.*,t_em_ebb.bezeichnung,t_em_ebb.ebb_id from T_EM_HGT left join T_EM_EBB on T_EM_EBB.ADRHG = T_EM_HGT.ADRHG" & vbCrLf
                        tsql &= " where EBB_ID = " & tEBBID & " and t_em_hgt.jahr ='" & tjahr & "'"
                        Dim dt As DataTable = m_ds.RunQuery(tsql)
                        If dt.Rows.Count = 0 Then
                            ' No source row exists here, so the id comes from the EBBID argument,
                            ' the year column shows "Alle" and Bezeichnung stays empty.
                            Call WriteToProgressDatatable(m_ds, Nothing, "Alle", "Es gibt keinen HGT-Eintrag", tEBBID)
                        Else
                            For Each dr As DataRow In dt.Rows
                                Call UeberpruefungHGT(tformProgress, dr, tausgabe)
                            Next
                        End If
                    End If
                Next

                ' Because the join starts from T_EM_EBB, a known EBB without a bezgr_id 1 entry
                ' still returns one row with a null bezgr_id. Zero rows means the EBB id itself
                ' was not found, which only produces a warning.
                tsql = "select t_em_zuw_bezgr_ebb.*,BEZEICHNUNG from  T_EM_EBB left join t_em_zuw_bezgr_ebb on T_EM_EBB.EBB_ID = T_EM_ZUW_BEZGR_EBB.ebb_id and bezgr_id=1 where t_em_ebb.ebb_id=" & tEBBID
                Dim dt2 As DataTable = m_ds.RunQuery(tsql)
                If dt2.Rows.Count = 0 Then
                    Call WriteToProgressDatatable(m_ds, Nothing, "", "Es gibt keine Bezugsgrößen", tEBBID)
                ElseIf IsDBNull(dt2.Rows(0)("bezgr_id")) Then
                    ' A missing reference quantity aborts the whole run. The grid is bound with
                    ' the warnings gathered so far, and the remaining ids are not checked.
                    Call WriteToProgressDatatable(m_ds, Nothing, "", "Keine Bezugsgrößen vorhanden --> Abbruch", tEBBID)
                    tformProgress.dgWarnung.DataSource = m_dt
                    tformProgress.dgWarnung.Columns("EBBID").Width = 50
                    tformProgress.dgWarnung.Columns("Bezeichnung").Width = 200
                    tformProgress.dgWarnung.Columns("Jahr").Width = 50
                    tformProgress.dgWarnung.Columns("Meldung").Width = 250
                    Return False
                End If
            Next
            ' Widths are set after binding because the grid's columns are created from m_dt's
            ' columns.
            tformProgress.dgWarnung.DataSource = m_dt
            tformProgress.dgWarnung.Columns("EBBID").Width = 50
            tformProgress.dgWarnung.Columns("Bezeichnung").Width = 200
            tformProgress.dgWarnung.Columns("Jahr").Width = 50
            tformProgress.dgWarnung.Columns("Meldung").Width = 250
            Return True
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Each null column produces its own warning, so one row can add up to 13 entries. A missing
    ''' column name raises, and the Catch ends the remaining checks for that row without a message.
    ''' </summary>
    Public Function UeberpruefungHGT(ByVal tform As FProgress, ByVal dr As DataRow, ByRef tausgabe As String) As Boolean
        Try
            If IsDBNull(dr("hgt")) Then
                ' EBBID is passed empty because the id and Bezeichnung are taken from dr itself.
                Call WriteToProgressDatatable(m_ds, dr, dr("jahr"), "Kein gültiger HGT-Wert(" & dr("jahr") & ")", "")
            End If
            If IsDBNull(dr("jan")) Then
                Call WriteToProgressDatatable(m_ds, dr, dr("jahr"), "Kein gültiger Monats HGT-Wert(Jänner)", "")
            End If
            If IsDBNull(dr("Feb")) Then
                Call WriteToProgressDatatable(m_ds, dr, dr("jahr"), "Kein gültiger Monats HGT-Wert(Februar)", "")
            End If
            If IsDBNull(dr("mar")) Then
                Call WriteToProgressDatatable(m_ds, dr, dr("jahr"), "Kein gültiger Monats HGT-Wert(März)", "")
            End If
            If IsDBNull(dr("apr")) Then
                Call WriteToProgressDatatable(m_ds, dr, dr("jahr"), "Kein gültiger Monats HGT-Wert(April)", "")
            End If
            If IsDBNull(dr("mai")) Then
                Call WriteToProgressDatatable(m_ds, dr, dr("jahr"), "Kein gültiger Monats HGT-Wert(Mai)", "")
            End If
            If IsDBNull(dr("jun")) Then
                Call WriteToProgressDatatable(m_ds, dr, dr("jahr"), "Kein gültiger Monats HGT-Wert(Juni)", "")
            End If
            If IsDBNull(dr("jul")) Then
                Call WriteToProgressDatatable(m_ds, dr, dr("jahr"), "Kein gültiger Monats HGT-Wert(Juli)", "")
            End If
            If IsDBNull(dr("aug")) Then
                Call WriteToProgressDatatable(m_ds, dr, dr("jahr"), "Kein gültiger Monats HGT-Wert(August)", "")
            End If
            If IsDBNull(dr("sep")) Then
                Call WriteToProgressDatatable(m_ds, dr, dr("jahr"), "Kein gültiger Monats HGT-Wert(September)", "")
            End If
            If IsDBNull(dr("okt")) Then
                Call WriteToProgressDatatable(m_ds, dr, dr("jahr"), "Kein gültiger Monats HGT-Wert(Oktober)", "")
            End If
            If IsDBNull(dr("nov")) Then
                Call WriteToProgressDatatable(m_ds, dr, dr("jahr"), "Kein gültiger Monats HGT-Wert(November)", "")
            End If
            If IsDBNull(dr("dez")) Then
                Call WriteToProgressDatatable(m_ds, dr, dr("jahr"), "Kein gültiger Monats HGT-Wert(Dezember)", "")
            End If
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' The m_ds parameter shadows the field but is not read. When dr is given, it supplies the id
    ''' and name. Otherwise the EBBID argument is used, and an empty one leaves the EBBID cell null.
    ''' </summary>
    Public Sub WriteToProgressDatatable(ByVal m_ds As TORTERIODataSource, ByVal dr As DataRow, ByVal Jahr As String, ByVal Meldung As String, Optional ByVal EBBID As String = "")
        Try
            Dim dr3 As DataRow = m_dt.NewRow
            If dr IsNot Nothing Then
                dr3.Item("EBBID") = dr.Item("ebb_id")
                dr3.Item("bezeichnung") = dr.Item("bezeichnung")
            Else
                If EBBID <> String.Empty Then
                    dr3.Item("EBBID") = EBBID
                End If

            End If
            dr3.Item("jahr") = Jahr
            dr3.Item("meldung") = Meldung
            ' Any exception while filling the row is swallowed, so that warning is simply not
            ' added.
            m_dt.Rows.Add(dr3)
        Catch ex As Exception
        End Try
    End Sub

#End Region


End Class
