' Loads one consumption record into this editing control and prepares its grid. The constructor
' stores the IDs and the data source, creates the record first when asked to, then runs
' AbfrageZustand, LadenStammDaten and LadenDatenVerbrauchDetail in order. Each step returns a
' Boolean and fills ErrTxt, and any failure stops the later steps and shows a message box. The
' grid change handlers are attached only after this chain succeeds, so values set while loading do
' not raise them. The Load event then applies the user's grid colours, recalculates totals and
' locks the grid for sum counters where configured.
Imports HTL10.Main
Imports TORTERIO
Imports TORTERIO.XMLStructure

Imports TORTERIO.RKVView.BLL
Imports TORTERIO.RKVView.CommonUIControls
Imports TORTERIO.RKVView.CommonUIControls.Tools


Partial Public Class FVerbrauchEdit
    Inherits UserControlEx

    ''' <summary>
    ''' Season code shown in lbWiso: "W" or "S", set by LadenStammDaten from the period's dates; it
    ''' stays empty when no rule matches.
    ''' </summary>
    Private m_Wiso As String = ""
    Private m_zstandaend As String = "NEIN"
    Private m_query_datum_bis As DateTime = Date.MinValue
    Private m_query_datum_von As DateTime = Date.MinValue

    Private m_UID As Integer = 0
    Private m_Formatted As Boolean = False
    ''' <summary>
    ''' Stays white unless the user's colour row supplies "selectedcolor" in the Load handler.
    ''' </summary>
    Private m_colorActive As Color = Color.White
    Private m_colorInactive As Color = Color.White
    Private m_liste As New List(Of Integer)()
    Private m_ErstVerbrauch As Boolean = False
    Private m_dtBereiniung As Boolean = False
    ''' <summary>
    ''' Starts True so an existing record, which skips AddVerbrauch, still goes through loading and
    ''' formatting.
    ''' </summary>
    Private m_AddErfolgreich As Boolean = True
    Private m_IsSubmodell As Boolean = False
    Private m_VerbrauchBearbeitbar As Boolean = True

    ''' <summary>
    ''' Exit stays enabled so the user can still close the control after everything else is locked.
    ''' </summary>
    Private Sub DisableAll()
        tpDetail.Enabled = False
        tpStamm.Enabled = False
        cmdSave.Enabled = False
        cmdExit.Enabled = True
    End Sub

#Region "Laden Stammdaten"

    ''' <summary>
    ''' Fills the header labels and text boxes from a single t_em_verbrauch row joined to its EBB,
    ''' EBB type, meter and tariff. It returns whatever FuellenVersorgerCombo returns, returns False
    ''' with a message when no row matches, and returns False with the exception text on any error.
    ''' </summary>
    Private Function LadenStammDaten(ByRef ErrTxt As String) As Boolean
        Try
            Dim SQL As String

            SQL = "select t_em_tarif.tarif_id,t_em_verbrauch.*,t_em_ebb.bezeichnung,t_em_ebbtyp.typbezeichnung," & vbCrLf
            SQL &= "t_em_zaehler.konstante, t_em_zaehler.zaehler_nr,t_em_zaehler.zaehler_name ,t_em_tarif.bezeichnung as tarifbezeichnung," & vbCrLf
            SQL &= "t_em_tarif.tarifabkuerz,t_em_zaehler.konstante,t_em_tarif.issubmodell,SUB_ZAEHLER_ID," & vbCrLf
            ' zeit_von and zeit_bis are stored as yyyyMMdd text and are reformatted here to
            ' dd.MM.yyyy, e.g. "20230115" gives "15.01.2023"; an empty value yields ''.
            SQL &= "case when len(zeit_von) > 0 then substring(zeit_von,7,2) + '.' + substring(zeit_von,5,2) + '.'+ substring(zeit_von,1,4) else '' end as zeitvon," & vbCrLf
            SQL &= "case when len(zeit_bis) > 0 then substring(zeit_bis,7,2) + '.' + substring(zeit_bis,5,2) + '.'+ substring(zeit_bis,1,4) else '' end as zeitbis " & vbCrLf
            SQL &= ",t_em_verbrauch.anschlussleistung,t_em_verbrauch.anschlusskosten,bemerkung" & vbCrLf
            SQL &= vbTab & "from t_em_verbrauch " & vbCrLf
            SQL &= "left join t_em_ebb on t_em_ebb.ebb_id =  t_em_verbrauch.ebb_id  " & vbCrLf
            SQL &= "left join t_em_ebbtyp on t_em_ebbtyp.typ_id = t_em_ebb.typ_id " & vbCrLf
            SQL &= "left join t_em_zaehler on t_em_zaehler.zaehler_id = t_em_verbrauch.zaehler_id " & vbCrLf
            SQL &= "left join t_em_tarif on t_em_tarif.tarif_id = t_em_verbrauch.tarif_id " & vbCrLf
            SQL &= "where vb_id =" & m_VerbrauchsID

            Dim mydt As System.Data.DataTable = m_datasource.RunQuery(SQL)

            If Not mydt Is Nothing AndAlso mydt.Rows.Count > 0 Then

                Dim myRow As System.Data.DataRow
                myRow = mydt.Rows(0)

                lbUeberschrift.Text = "Verbrauchserfassung für: " & myRow("typbezeichnung").ToString & " / " & myRow("bezeichnung").ToString

                lbZaehler.Text = myRow("zaehler_nr").ToString & " / " & myRow("zaehler_name").ToString & "  Konstante:" & myRow("konstante").ToString
                lbTarif.Text = myRow("tarifbezeichnung").ToString & " / " & myRow("tarifabkuerz").ToString

                tbZeitraumVon.Text = myRow("zeitvon").ToString

                ' zeitbis is the reformatted dd.MM.yyyy text, which is converted implicitly to a
                ' date for the picker and then written back in the same format.
                m_zeitBisFuerEersetzen = myRow("zeitbis")
                dtp1.Value = myRow("zeitbis")
                tbZeitraumBis.Text = dtp1.Value.ToString("dd.MM.yyyy")

                tbPeriode.Text = myRow("jahr").ToString

                tbAnmerkung.Text = myRow("anmerkung").ToString
                tbAnschlussleistung.Text = myRow("anschlussleistung").ToString
                tbAnschlusskosten.Text = myRow("anschlusskosten").ToString
                tbBemerkung.Text = myRow("bemerkung").ToString

                m_zaehlkonstante = CDbl(myRow("konstante").ToString)
                m_tarifID = CInt(myRow("tarif_id"))

                If Not IsDBNull(myRow("issubmodell")) Then
                    m_IsSubmodell = CBool(myRow("issubmodell"))
                End If


                If Not IsDBNull(myRow("sub_zaehler_id")) Then
                    m_SubZaehlerID = CInt(myRow("Sub_zaehler_id"))
                End If


                ' m_zeit_von and m_zeit_bis keep the raw yyyyMMdd strings, while the parsed dates
                ' are only built when the text is non-empty.
                Dim dt1 As DateTime
                Dim dt2 As DateTime
                If myRow("zeit_bis").ToString <> String.Empty Then
                    dt1 = DateFromString(CStr(myRow("zeit_bis"))).Value
                    dt1 = dt1.AddDays(+1)
                    m_zeit_bis = CStr(myRow("zeit_bis"))
                End If


                If myRow("zeit_von").ToString <> String.Empty Then
                    dt2 = DateFromString(CStr(myRow("zeit_von"))).Value
                    m_zeit_von = CStr(myRow("zeit_von"))
                End If
                ' The season is only decided when both dates exist; otherwise m_Wiso keeps its
                ' previous value.
                If (myRow("zeit_bis").ToString <> String.Empty And myRow("zeit_von").ToString <> String.Empty) Then

                    ' Same calendar year: the default is winter. Characters 5–8 are MMdd, and
                    ' because both sides are four-digit strings, the string comparison orders them
                    ' like numbers.
                    If Strings.Left(CStr(myRow("zeit_bis")), 4) = Strings.Left(CStr(myRow("zeit_von")), 4) Then
                        m_Wiso = "W"

                        ' Summer needs a start after "0400" and an end no later than "0931". For
                        ' example, 20230501–20230831 gives "0501" and "0831", so the result is
                        ' "S", and the next test does not override it.
                        If myRow("zeit_von").ToString.Substring(4, 4) > "0400" And myRow("zeit_bis").ToString.Substring(4, 4) <= "0931" Then
                            m_Wiso = "S"
                        End If

                        ' VB gives And precedence over Or, so this reads as (Jan–Mar period) Or
                        ' (Oct–Dec period). For example, 20230101–20230331 has "0101" > "0100" and
                        ' "0331" < "0332", so the result is "W".
                        If (myRow("zeit_von").ToString.Substring(4, 4) > "0100" AndAlso myRow("zeit_bis").ToString.Substring(4, 4) < "0332") Or myRow("zeit_von").ToString.Substring(4, 4) > "1000" And myRow("zeit_bis").ToString.Substring(4, 4) < "1232" Then
                            m_Wiso = "W"
                        End If


                    Else
                        ' Across a year boundary, only a start in Oct–Dec together with an end in
                        ' Jan–Mar sets winter. For example, 20221015–20230310 gives "W".
                        If myRow("zeit_von").ToString.Substring(4, 4) > "1000" And myRow("zeit_von").ToString.Substring(4, 4) < "1232" And myRow("zeit_bis").ToString.Substring(4, 4) > "0100" And myRow("zeit_bis").ToString.Substring(4, 4) < "0332" Then
                            m_Wiso = "W"
                        End If

                    End If

                End If
                lbWiso.Text = m_Wiso

                ' The supplier combo is filled last, so a failure there also makes the whole
                ' master-data load report False.
                Return FuellenVersorgerCombo(CInt(myRow("Versorger_id")), ErrTxt)
            Else
                ErrTxt = "Abfrage ergab keine Werte!"
                Return False
            End If


        Catch ex As Exception
            ErrTxt = ex.Message
        End Try
        Return False

    End Function

    ''' <summary>
    ''' Binds the supplier list and selects the record's supplier; it returns True after binding and
    ''' False if the query or the binding throws.
    ''' </summary>
    Private Function FuellenVersorgerCombo(ByVal VersorgerId As Integer, ByVal ErrTxt As String) As Boolean
        Try
            ' Each column is wrapped in isnull so a NULL part does not turn the whole display text
            ' NULL, and plz is converted so it can be concatenated as text.
            Dim SQL As String = "SELECT versorger_id,  isnull([name],'') + ', ' + isnull(adresse,'') + ','+ convert(nvarchar,isnull(plz,'')) + ',' + isnull(ort,'') + ',' as anzeige FROM T_EM_VERSORGER order by name"

            Dim mydt As DataTable = m_datasource.RunQuery(SQL)

            ' The member names are set before DataSource, and SelectedValue is set after it, so
            ' the selection can match a bound row.
            cbEnergieversorger.ValueMember = "versorger_id"
            cbEnergieversorger.DisplayMember = "anzeige"
            cbEnergieversorger.DataSource = mydt
            cbEnergieversorger.SelectedValue = VersorgerId

            Return True
        Catch ex As Exception
            ErrTxt = ex.Message
        End Try
        Return False
    End Function

#End Region ' Laden Stammdaten

    ''' <summary>
    ''' Both the security policies and the current user ID are read here, before any loading,
    ''' because later steps and the permission check rely on them.
    ''' </summary>
    Public Sub New(ByVal ds As TORTERIODataSource, ByVal VerbrauchsID As Integer, ByVal EBBID As Integer, ByVal ZaehlerID As Integer, ByVal mode As Integer, ByVal neuanlage As Boolean, ByVal Erstverbrauch As Boolean, GrpId As Integer, VerbrauchBearbeitbar As Boolean)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        DataGridViewServiceProvider.Register(dgVerbrauch)

        m_datasource = ds
        m_VerbrauchsID = VerbrauchsID
        m_EbbID = EBBID
        m_ZaehlerId = ZaehlerID
        m_mode = mode
        m_neuanlage = neuanlage
        ' Keeps the original new-record flag, because m_neuanlage is reset below; the Load handler
        ' uses this copy to enable Save for sum counters.
        m_neuanlageArtikelAufsummierung = neuanlage
        m_UID = DRARALIOSecurityProvider.CurrentUser.ID
        m_GrpID = GrpId
        m_ErstVerbrauch = Erstverbrauch

        m_VerbrauchBearbeitbar = VerbrauchBearbeitbar

        m_secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicy("Energiemanagement")
        m_secPolicyArtikelaufsummierung = DRARALIOSecurityProvider.GetInheritedSecPolicy("EnergiemanagementArtikelaufsummierung")

        cmdSave.Enabled = False

        Dim ErrTxt As String = ""

        ' A new record is inserted before anything is loaded, so the queries below find it by
        ' m_VerbrauchsID.
        If m_neuanlage Then
            m_AddErfolgreich = AddVerbrauch()
        End If

        If m_AddErfolgreich = True Then 'fehlercode weil innerhalb des 1. Jahres in der EBB kein Tarif in der eBB aufgebaut war

            ' From here on the record counts as existing.
            m_neuanlage = False
            LoadDgStruktur()

            If AbfrageZustand(ErrTxt) Then

                If LadenStammDaten(ErrTxt) Then

                    If LadenDatenVerbrauchDetail(ErrTxt) Then

                        BerechnungGesamtmengeSpaltenEinAusblenden()
                        FormatGrid()

                        AddHandler dgVerbrauch.CellValueChanged, AddressOf dgVerbrauch_CellValueChanged
                        AddHandler Me.tbZeitraumBis.TextChanged, AddressOf Me.tbZeitraumBis_TextChanged

                        Set_Zeitraum()
                    Else
                        MsgBox("Fehler beim Laden der Verbrauchsdetaildaten!" & vbCrLf & ErrTxt, MsgBoxStyle.Critical, "Verbrauchserfassung")
                    End If
                Else
                    MsgBox("Fehler beim Laden der Stammdaten!" & vbCrLf & ErrTxt, MsgBoxStyle.Critical, "Verbrauchserfassung")
                End If

            Else

                MsgBox("Fehler beim Abfragen der Zählerzustandes!" & vbCrLf & ErrTxt, MsgBoxStyle.Critical, "Verbrauchserfassung")

            End If

            ' Runs whenever the record exists, even if one of the load steps above failed.
            Berechtigung()

        End If
    End Sub

    Private Sub FVerbrauchEdit_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try
            ' When creation failed, both tab pages are emptied instead, so nothing can be edited.
            If m_AddErfolgreich = True Then
                ' This fallback colour remains when the user has no row in t_em_color.
                dgVerbrauch.DefaultCellStyle.BackColor = Color.PaleGoldenrod
                ' The user's colours from "Farben" (ucColor): 1st row, 2nd row and input cells.
                Dim farben = m_datasource.RunQuery("select * from t_em_color where uid = @uid", {m_datasource.GetNewParameter("uid", m_UID)})
                If farben.Rows.Count > 0 Then
                    dgVerbrauch.DefaultCellStyle.BackColor = ColorTranslator.FromHtml(farben.Rows(0)("color1"))
                    dgVerbrauch.AlternatingRowsDefaultCellStyle.BackColor = ColorTranslator.FromHtml(farben.Rows(0)("color2"))
                    m_colorActive = ColorTranslator.FromHtml(farben.Rows(0)("selectedcolor"))
                End If
                dgVerbrauch.DefaultCellStyle.SelectionBackColor = Color.LightGray
                ' Formatting, the calculation menu and the totals are refreshed here, and Save is
                ' then disabled so the control opens without pending changes.
                FormatGrid()
                cmsVerbrauchRechnen(True)
                BerechneGesamtsummen()
                cmdSave.Enabled = False

            Else
                tpDetail.Controls.Clear()
                tpStamm.Controls.Clear()
                cmdSave.Enabled = False
            End If

            If m_ISSummenzaehler = True Then
                Dim val As Boolean
                ' The setting defaults to "False", so sum-counter grids are read-only unless the
                ' property is explicitly enabled.
                val = PropertyService.Get("RKVView.Energiemanagement.SummenzaehlerEdit", "False")

                If val = False Then
                    Me.dgVerbrauch.Enabled = False
                Else

                    Me.dgVerbrauch.Enabled = True
                End If
                cmdBerechnen.Enabled = False

                ' For a newly created sum-counter record, Save is enabled straight away, since
                ' recalculation is disabled above.
                If m_neuanlageArtikelAufsummierung = True Then
                    cmdSave.Enabled = True
                End If
            End If


        Catch ex As Exception
            ' Any error during this setup is logged and shown through LogHandler rather than
            ' propagated.
            LogHandler.ShowError(GetType(FVerbrauchEdit), "Fehler " & ex.Message, ex)
        End Try
    End Sub
End Class
