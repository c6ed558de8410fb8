' Lets the user produce energy reports for a set of EBB ids and EBB type ids handed in by the
' caller. The constructor stores the data source and both dictionaries, and the Load handler fills
' the group, unit and emission combos from definition tables before reading the current user id.
' Each report button writes a trace entry and builds a comma-separated id string in m_EbbID. It
' passes that string, with the year fields and the combo values, to an Energietraeger report
' method. After a successful report the form's topmost state is restored from chkVordergrund.
Option Strict Off

Partial Public Class FReport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Keys are the ids for the plain EBB report; the values are not read in this file. The
    ''' constructor replaces this instance with its argument.
    ''' </summary>
    Private m_ebbIDs As New Dictionary(Of Integer, String)
    ''' <summary>
    ''' Type ids for the type and statistics reports; a key of 1 blocks both of those reports.
    ''' </summary>
    Private m_ebbTypIDs As New Dictionary(Of Integer, String)
    Private m_blattname As New Dictionary(Of Integer, String)
    Private m_UId As Integer = 0
    Private m_msgbox As String = ""
    Private m_ListEbbID As New List(Of Integer)
    Private m_listTM2 As New List(Of Integer)
    Private m_AuflistungEbbID As String = ""

    ''' <summary>
    ''' Per-instance identifier, a new GUID string assigned in the constructor.
    ''' </summary>
    Public ReadOnly Property ID As String
        Get
            Return m_Id
        End Get
    End Property

    Sub New(ByVal ds As TORTERIO.XMLStructure.TORTERIODataSource, ByVal EbbIDs As Dictionary(Of Integer, String), ByVal EbbTypIDs As Dictionary(Of Integer, String))
        InitializeComponent()

        m_datasource = ds
        m_ebbIDs = EbbIDs
        m_ebbTypIDs = EbbTypIDs

        m_Id = Guid.NewGuid.ToString

        ' Defaults the end year to one less than the current year.
        tbendjahr.Text = Now.Year - 1
        lbEbbID.Text = ""
        lbZaehler.Text = ""
        My.Computer.Clipboard.Clear()

        ' Hides the TabDiv page by taking it out of the tab control.
        For Each TabP As TabPage In TabControl1.TabPages
            If TabP.Name = "TabDiv" Then TabControl1.TabPages.Remove(TabP)
        Next
    End Sub

    Private Sub FReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        LoadComboGruppe()
        LoadComboEinheit()
        LoadComboEmission()
        LoadFunktionenDataQuality()
        ' Each combo loader catches its own errors, so a failed load does not stop the user id
        ' from being read here.
        m_UId = DRARALIOSecurityProvider.CurrentUser.ID
    End Sub

    Private Sub LoadComboGruppe()

        Try

            Dim qstring As String = "select * from t_em_energie_gruppe_def"
            Dim dt As DataTable = m_datasource.RunQuery(qstring)
            ' A placeholder row with id -1 is inserted at index 0 so the combo starts on "keine
            ' Gruppierung", and the report receives -1 as SelectedValue while it stays selected.
            Dim r As DataRow = dt.NewRow
            r("name") = "keine Gruppierung"
            r("id") = -1
            dt.Rows.InsertAt(r, 0)
            ' The display and value members are set before DataSource, so the binding uses the
            ' right columns.
            cbgruppe.DisplayMember = "name"
            cbgruppe.ValueMember = "id"
            cbgruppe.DataSource = dt

        Catch ex As Exception
            ' On failure the combo stays unbound and its SelectedValue remains Nothing.
            MsgBox("Fehler beim laden der Combo(Gruppe)", MsgBoxStyle.Exclamation)
        End Try


    End Sub

    Private Sub LoadComboEinheit()

        Try

            Dim qstring As String = "select * from t_em_energie_einheiten_def"
            Dim dt As DataTable = m_datasource.RunQuery(qstring)
            ' Same placeholder scheme as the group combo: id -1 at index 0 labelled "keine
            ' Umrechnung".
            Dim r As DataRow = dt.NewRow
            r("name") = "keine Umrechnung"
            r("id") = -1
            dt.Rows.InsertAt(r, 0)
            cbEinheit.DisplayMember = "name"
            cbEinheit.ValueMember = "id"
            cbEinheit.DataSource = dt

        Catch ex As Exception
            MsgBox("Fehler beim laden der Combo(Gruppe)", MsgBoxStyle.Exclamation)
        End Try

    End Sub

    Private Sub LoadComboEmission()

        Try

            ' The display text joins the name and unit, for example "CO2 / kg". There is no
            ' placeholder row, so the first emission row is selected by default.
            Dim qstring As String = "select id,name + ' / ' + einheit as anzeige from t_em_emission_def"
            Dim dt As DataTable = m_datasource.RunQuery(qstring)
            cbEmission.DisplayMember = "anzeige"
            cbEmission.ValueMember = "id"
            cbEmission.DataSource = dt

        Catch ex As Exception
            MsgBox("Fehler beim laden der Combo(Gruppe)", MsgBoxStyle.Exclamation)
        End Try

    End Sub

    Private Sub cmdReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReport.Click

        Try

            TORTERIO.BLL.Trace.WriteLog(m_datasource, CInt(TORTERIO.SessionService.Get("UID", 0)), "RKV-View", "Energiemanagement", "Report Show", "Energieträger EBB", "", True)


            m_EbbID = ""

            ' Integer keys are converted to strings implicitly under Option Strict Off. Keys 12
            ' and 15 give "12,15,", which the trim turns into "12,15".
            For Each EbbID As String In m_ebbIDs.Keys
                m_EbbID += EbbID + ","
            Next
            If m_EbbID IsNot Nothing Then
                m_EbbID = m_EbbID.TrimEnd(CType(",", Char))
            End If

            ' An empty dictionary leaves an empty string, which shows the information message
            ' instead of running a report.
            If Not m_EbbID = String.Empty Then

                Dim x As New Energietraeger
                ' Runs in "EBB" mode with an empty string as the type-id argument.
                x.cmdReportGebaeudepool("EBB", m_datasource, tbStartjahr.Value.ToString, tbendjahr.Value.ToString, cbgruppe.SelectedValue, cbEinheit.SelectedValue, tbhgtbasis.Value.ToString, m_EbbID, cbEmission.SelectedValue, "")

                ' The form is made topmost while the message box is open and afterwards returns to
                ' the state chosen in the stay-on-top checkbox.
                TopMost = True
                MsgBox("Report erfolgreich.")
                TopMost = chkVordergrund.Checked

            Else
                MsgBox("Kein EBB ausgewählt. ", MsgBoxStyle.Information)
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Erstellen des Reports: " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Sub

    Private Sub cmdReportTypen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReportTypen.Click
        Try

            TORTERIO.BLL.Trace.WriteLog(m_datasource, CInt(TORTERIO.SessionService.Get("UID", 0)), "RKV-View", "Energiemanagement", "Report Show", "Energieträger Knotenreport", "", True)

            ' Needs at least one type id and rejects the selection when key 1 is present; both
            ' cases show "Kein Knoten ausgewählt".
            If m_ebbTypIDs.Count > 0 AndAlso Not m_ebbTypIDs.ContainsKey(1) Then
                Dim typIds As String = ""
                For Each EbbTypID As String In m_ebbTypIDs.Keys
                    typIds += EbbTypID + ","
                Next
                If Not typIds = String.Empty Then
                    typIds = typIds.TrimEnd(CType(",", Char))
                End If

                ' m_EbbID is cleared before SetEbbID runs with the type list, and any trailing
                ' comma left afterwards is trimmed.
                m_EbbID = ""
                SetEbbID(typIds)
                If m_EbbID IsNot Nothing Then
                    m_EbbID = m_EbbID.TrimEnd(CType(",", Char))
                End If

                Dim x As New Energietraeger
                ' Same report call as the EBB button, but in "EBB-Typen" mode and with the type
                ' ids as the final argument.
                x.cmdReportGebaeudepool("EBB-Typen", m_datasource, tbStartjahr.Value.ToString, tbendjahr.Value.ToString, cbgruppe.SelectedValue, cbEinheit.SelectedValue, tbhgtbasis.Value.ToString, m_EbbID, cbEmission.SelectedValue, typIds)

                TopMost = True
                MsgBox("Report erfolgreich.")
                TopMost = chkVordergrund.Checked
            Else
                MsgBox("Kein Knoten ausgewählt.", MsgBoxStyle.Information)
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Erstellen des Reports: " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub cmdReportEnergietraegerStatistik_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReportEnergietraegerStatistik.Click
        Try

            TORTERIO.BLL.Trace.WriteLog(m_datasource, CInt(TORTERIO.SessionService.Get("UID", 0)), "RKV-View", "Energiemanagement", "Report Show", "Energieträger StatistikAustria", "", True)

            ' Same type-id check and id collection as the type report.
            If m_ebbTypIDs.Count > 0 AndAlso Not m_ebbTypIDs.ContainsKey(1) Then
                Dim typIds As String = ""
                For Each EbbTypID As String In m_ebbTypIDs.Keys
                    typIds += EbbTypID + ","
                Next
                If Not typIds = String.Empty Then
                    typIds = typIds.TrimEnd(CType(",", Char))
                End If

                m_EbbID = ""
                SetEbbID(typIds)
                If m_EbbID IsNot Nothing Then
                    m_EbbID = m_EbbID.TrimEnd(CType(",", Char))
                End If

                Dim x As New Energietraeger
                ' Passes only the start year; the end year and hgt basis fields are not used for
                ' this report.
                x.cmdReportEnergietraegerStatistik(m_datasource, tbStartjahr.Value.ToString, cbgruppe.SelectedValue, cbEinheit.SelectedValue, m_EbbID, cbEmission.SelectedValue)

                TopMost = True
                MsgBox("Report erfolgreich.")
                TopMost = chkVordergrund.Checked
            Else
                MsgBox("Kein Knoten ausgewählt.", MsgBoxStyle.Information)
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Erstellen des Reports: " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub chkVordergrund_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkVordergrund.CheckedChanged
        ' Applies the checkbox at once; the report handlers also return to this value after their
        ' success message.
        TopMost = chkVordergrund.Checked
    End Sub

End Class
