' Helpers of the report form draw black borders on Excel ranges, which are handled as late-bound
' objects, and count the months covered by one meter's consumption records for a given year and
' EBB. The button handler starts the EBB report. It turns the selected EBB types, or else the
' selected EBBs, from the form's dictionaries into a comma-separated ID string in m_EbbID. It
' accepts exactly one ID and then calls ebbReport. m_EbbID and m_EbbTypID are form-level state
' that the handler resets on each click before rebuilding them.
#Region "Imports"
Imports System.Collections.Generic
Imports TORTERIO.XMLStructure
Imports TORTERIO.XMLStructure.Extensions
Imports TORTERIO.BLL
Imports System.Net.Mail
Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Security
Imports System.Math
#End Region

Partial Public Class FReport
    Inherits System.Windows.Forms.Form

#Region "Declarations"

#End Region

#Region "Method"


    ''' <summary>
    ''' Sets each chosen edge of xlzelle to a continuous line (LineStyle 1) in palette colour 1 with
    ''' weight Breite; xlblatt is not read. Border indexes 7, 8, 9 and 10 are Excel's left, top,
    ''' bottom and right edges. Any COM error is shown to the user and swallowed, so the caller
    ''' carries on.
    ''' </summary>
    Private Sub UmrahmungLORU(ByVal xlblatt As Object, ByVal xlzelle As Object, ByVal Links As Boolean, _
                              ByVal Oben As Boolean, ByVal Rechts As Boolean, ByVal Unten As Boolean, _
                               ByVal Breite As Integer, ByVal Innenraender As Boolean)

        Try
            If Links Then
                xlzelle.Borders(7).ColorIndex = 1
                xlzelle.Borders(7).LineStyle = 1
                xlzelle.Borders(7).Weight = Breite
            End If

            If Oben Then
                xlzelle.Borders(8).ColorIndex = 1
                xlzelle.Borders(8).LineStyle = 1
                xlzelle.Borders(8).Weight = Breite
            End If

            If Unten Then
                xlzelle.Borders(9).ColorIndex = 1
                xlzelle.Borders(9).LineStyle = 1
                xlzelle.Borders(9).Weight = Breite
            End If

            If Rechts Then
                xlzelle.Borders(10).ColorIndex = 1
                xlzelle.Borders(10).LineStyle = 1
                xlzelle.Borders(10).Weight = Breite
            End If

            ' The inner borders only get a weight; their colour and line style are left unchanged.
            If Innenraender Then
                xlzelle.Borders(12).Weight = Breite  'vertikal
                xlzelle.Borders(11).Weight = Breite  'horizontal
            End If

        Catch ex As Exception
            MsgBox("Fehler beim Umrahmen. " & ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the months between the first row's zeit_von and the last row's zeit_bis for the
    ''' given year, EBB and meter, or 0 if anything throws.
    ''' </summary>
    Private Function Monatsanzahl(jahr As Integer, ebb_id As Integer, zaehler_id As Integer) As Integer
        Try
            Dim z As Integer = 0
            Dim zeit_von As String = ""
            Dim zeit_bis As String = ""
            Dim sql As String = ""
            Dim datable As DataTable
            Dim datumVon, datumBis As Date
            sql = "select zeit_von,zeit_bis,gmeh,a.zaehler_id,a.jahr,a.tage from t_em_verbrauch a inner join t_em_zaehler b on a.zaehler_id = b.zaehler_id inner join t_em_energie c on b.energietraeger = c.ent_id "
            sql = sql & " where a.jahr= '" & jahr & "' and a.ebb_id =" & ebb_id & " and b.zaehler_id=" & zaehler_id
            datable = m_datasource.RunQuery(sql)
            ' Only the first row's start and the last row's end are kept, so the result depends on
            ' the order in which the query returns rows.
            For Each row As DataRow In datable.Rows
                If z = 0 Then
                    zeit_von = row.Item("zeit_von")
                End If
                If z + 1 = datable.Rows.Count Then
                    zeit_bis = row.Item("zeit_bis")
                End If
                z = z + 1
            Next
            datumVon = FVerbrauchEdit.DatumWandlungToDate(zeit_von)

            datumBis = FVerbrauchEdit.DatumWandlungToDate(zeit_bis)
            Dim monate As Integer

            ' Same year, January to December gives 12 - 1 + 1 = 12, so 12; March to June gives 6 -
            ' 3 = 3. One year apart with months differing by plus or minus one, as June to July or
            ' July to June, counts as 12; December to January gives 12 + (1 - 12) = 1. Two or more
            ' years apart uses DateDiff in calendar months.
            If datumVon.Year <> datumBis.Year Then
                If datumBis.Year - datumVon.Year = 1 Then
                    If (datumBis.Month - datumVon.Month = 1 OrElse datumBis.Month - datumVon.Month = -1) Then
                        monate = 12
                    Else
                        monate = 12 + (datumBis.Month - datumVon.Month)
                    End If
                Else
                    monate = DateDiff(DateInterval.Month, datumVon, datumBis)
                End If
            Else
                If datumBis.Month - datumVon.Month + 1 = 12 Then
                    monate = 12
                Else
                    monate = datumBis.Month - datumVon.Month
                End If
            End If

            Return monate
        Catch ex As Exception

            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Returns x exactly as passed; neither Excel argument is read.
    ''' </summary>
    Private Function AddExcelHGT(ByVal xlblatt As Object, ByVal xlsheet As Object, ByVal x As Array) As Array
        Try
            Return x
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
#End Region

#Region "ebbReport"

#Region "Events"


    ''' <summary>
    ''' dieser Report beinhaltet : Geschoss, Stockwerk, EBB-Positions-Blatt sowie für jedes Blatt die Energieverbräuche
    ''' </summary>
    Private Sub cmdReportEBB_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdReportEBB.Click
        ' The journal entry is written before any validation, so the request is logged even if the
        ' selection is then rejected.
        Try
            TORTERIO.BLL.Trace.WriteLog(m_datasource, TORTERIO.SessionService.Get("UID", 0), "RKV-View", "Energiemanagement", "Report Show", "EBB-Report", String.Empty, True) 'Journal-Eintrag
            ' Both ID strings are reset because the loops below append to them; without this, IDs
            ' from a previous click would accumulate.
            m_EbbID = "" 'zu Beginn ein leerer String 
            m_EbbTypID = ""
            'überprüfen ob die Startjahr nicht größer ausgewählt ist als Endjahr
            If checkStartEnddatum(tbStartjahr.Text, tbendjahr.Text) = True Then
                ' Selected EBB types take precedence; the direct EBB selection in m_ebbIDs is used
                ' only when no type is chosen.
                If m_ebbTypIDs.Count > 0 Then
                    For Each key As String In m_ebbTypIDs.Keys    'Gibt key-Werte aus Dictionary (=EBB_ID vom Blatt)
                        ' Keys "4" and "7" build "4,7,", which TrimEnd turns into "4,7".
                        m_EbbTypID = m_EbbTypID + CStr(key) + "," 'Ausgabe für Dictionary
                    Next
                    If Not m_EbbTypID Is Nothing Then
                        m_EbbTypID = m_EbbTypID.TrimEnd(",")
                    End If

                    ' After this call the handler reads m_EbbID as the comma-separated EBB list
                    ' for the chosen types.
                    SetEbbID(m_EbbTypID)
                    'Fall das ein EBB-Typ ausgewählt wurde.
                    '---------------------------------------
                    If Not m_EbbID Is Nothing Then
                        ' "4,7" splits into two parts and is rejected with a message; an empty
                        ' string splits into one part, so ebbReport still runs.
                        m_EbbID = m_EbbID.TrimEnd(",") 'das letzte Komma vom String entziehen
                    End If
                    'Es ist ein String mit einem EBB-Typ gegeben.
                    'Splitten nach Komma in eine String-Liste zur Überprüfung ob nur eine EBB-ID im String ist.
                    If m_EbbID.Split(",").Length > 1 Then
                        MsgBox("Bitte nur einen EBB-auswählen")
                    Else
                        ebbReport() 'Report-Ausgabe
                    End If
                    ' Both selection branches end the handler here; only the no-selection branch
                    ' reaches the end of the If.
                    Return
                ElseIf m_ebbIDs.Count > 0 Then 'Fall das Elemente in der Liste m_ebbIDs vorhanden sind.
                    '----------------------------------------------------------------------------------
                    For Each key As String In m_ebbIDs.Keys    'Gibt key-Werte aus Dictionary (=EBB_ID vom Blatt)
                        m_EbbID = m_EbbID + CStr(key) + "," 'Ausgabe für Dictionary
                    Next
                    If Not m_EbbID Is Nothing Then
                        m_EbbID = m_EbbID.TrimEnd(",")
                    End If
                    'Es ist ein String mit einer EBB gegeben.
                    'Splitten nach Komma in eine String-Liste zur Überprüfung ob nur eine EBB-ID im String ist.
                    If m_EbbID.Split(",").Length > 1 Then
                        MsgBox("Bitte nur einen EBB-auswählen")
                    Else
                        ebbReport()
                    End If
                    Return
                Else 'Kein EBB-TYp bzw. keine EBB ausgewählt.
                    '--------------------------------------------
                    MsgBox("Bitte wählen Sie eine EBB-Bereich aus.", MsgBoxStyle.Information)
                End If
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Erstellen des Reports. " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region
#End Region

End Class
