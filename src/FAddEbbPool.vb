' Creates or edits one energy-accounting area record in table t_em_ebb through a WinForms dialog.
' The constructor stores the data source, an id and a mode. On load the dialog fills the type,
' property, ÖNACE and heating-degree-day combos, then either preselects the type (new mode) or
' reads the stored record through LoadDaten (edit mode). Any edit turns the save buttons on when
' the security policy allows writing. speichern validates the input and issues an insert or
' update; after the first insert the form switches itself to edit mode and reloads from the
' database. Person pickers keep the chosen personal number in a text box's Tag, and khaki
' read-only fields mark values that come from master data or the phone directory rather than from
' typing.
Imports TORTERIO.BLL
Imports TORTERIO.BLL.Persons
Imports Secure.Interface
Imports TORTERIO.XMLStructure

''' <summary>
''' Dialog zur Anlage eines Ordners im EBB
''' </summary>
Public Class FAddEbbPool
    ''' <summary>
    ''' Meaning depends on m_status: in new mode it holds the typ_id to preselect; in edit mode, and
    ''' after the first insert, it holds the record's ebb_id.
    ''' </summary>
    Dim m_ebbId As Integer
    Dim m_datasource As TORTERIODataSource
    ''' <summary>
    ''' Starts as the caller's mode and is switched from neu to edit by speichern after a successful
    ''' insert, so a second save updates the same row instead of inserting again.
    ''' </summary>
    Dim m_status As StatusEbbPool

    ''' <summary>
    ''' Only AllowWrite is read; it decides whether the change handlers may turn the save buttons
    ''' back on.
    ''' </summary>
    Dim m_secPolicy As DRARALIOSecurityPolicy

    ''' <summary>
    ''' Formularkonstruktor
    ''' </summary>
    ''' <param name="ds">Datenquelle</param>
    ''' <param name="ebb_id">EBB_ID der darunter anzulegenden Baugruppe</param>
    ''' <param name="status">Neuanlage oder Bearbeitung</param>
    Sub New(ByVal ds As TORTERIODataSource, ByVal ebb_id As Integer, ByVal status As StatusEbbPool)

        ' ebb_id is reused: in new mode the caller passes a type id, in edit mode the id of the
        ' record to load.
        MyBase.New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' The policy is fetched once per dialog; write rights that change while the dialog is open
        ' are not seen.
        Me.m_secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicy("Energiemanagement")

        m_datasource = ds
        ' Assigned through the property setter, which only stores the value in m_ebbId.
        EbbId = ebb_id
        m_status = status
        ' Fügen Sie Initialisierungsvorgänge nach dem InitializeComponent()-Aufruf hinzu.

    End Sub


    ''' <summary>
    ''' Public so the value can be read from outside; after a first insert in new mode it holds the
    ''' new ebb_id, no longer the type id passed in.
    ''' </summary>
    Public Property EbbId() As Integer
        Get
            Return m_ebbId
        End Get
        Set(ByVal value As Integer)
            m_ebbId = value
        End Set
    End Property

    Private Sub FAddEbbPool_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The combos must be filled before any SelectedValue is set below or in LoadDaten, because
        ' a selection only takes effect if a matching ValueMember entry exists.
        Try
            LoadComboTyp()
            LoadComboLieg()
            LoadComboOenance()
            LoadComboHGT()

            If m_status = StatusEbbPool.neu Then
                lbueberschrift.Text = "Energiebuchhaltungsbereich"
                ' "Bitte wählen" is the placeholder row that LoadComboLieg inserts at index 0;
                ' speichern refuses to save while it is selected.
                cbLiegID.SelectedValue = "Bitte wählen"
                cbOenace.SelectedValue = "Bitte wählen"
                ' EbbId carries a type id in new mode. If it matches a typ_id the combo shows text
                ' and is locked; if not, no item is selected, Text stays empty and the user must
                ' choose a type.
                cbTyp.SelectedValue = EbbId
                If cbTyp.Text <> String.Empty Then
                    cbTyp.Enabled = False
                Else
                    cbTyp.Enabled = True
                End If
            ElseIf m_status = StatusEbbPool.edit Then
                ' Loading sets many controls and so raises the TextChanged and
                ' SelectedIndexChanged handlers, which turn the save buttons on; the two
                ' assignments after Berechtigung switch them off again, so the dialog opens with
                ' nothing pending.
                LoadDaten()

                Berechtigung()
                cmdSave.Enabled = False
                cmdAbschliessen.Enabled = False
            End If

            ' Attached only now, after the initial selection, so loading a stored record does not
            ' overwrite its address fields with property master data. The Handles-based
            ' cbLiegID_SelectedIndexChanged is active from the start and reloads the object combo
            ' even during loading.
            AddHandler cbLiegID.SelectedIndexChanged, AddressOf combo_Liegchanged

        Catch ex As Exception
            ' Any exception from the combo loaders or LoadDaten ends the load here; controls
            ' filled before the failure keep their values.
            MsgBox("Fehler beim laden." + ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Sets both buttons to the policy's write right; in the edit path of the Load handler they are
    ''' switched off again right afterwards.
    ''' </summary>
    Private Sub Berechtigung()
        Try
            cmdSave.Enabled = m_secPolicy.AllowWrite
            cmdAbschliessen.Enabled = m_secPolicy.AllowWrite
        Catch ex As Exception
            MsgBox("Fehler bei Berechtigung. " + ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Befüllen des Dropdown-Menüs 'Typ'
    ''' </summary>
    Private Sub LoadComboTyp()
        Try
            ' typ_id is the value written to t_em_ebb.typ_id, and typbezeichnung is the text
            ' shown; sorted alphabetically by name.
            Dim selectstat As String = "SELECT typ_id,typbezeichnung FROM T_EM_EBBTYP  ORDER BY typbezeichnung"

            cbTyp.DisplayMember = "typbezeichnung"
            cbTyp.ValueMember = "typ_id"
            cbTyp.DataSource = m_datasource.RunQuery(selectstat)
        Catch ex As Exception
            MsgBox("Fehler beim befüllen der Combo('Typ')." + ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Befüllen des Dropdown-Menüs 'Liegenschaft'
    ''' </summary>
    Private Sub LoadComboLieg()
        Try

            Dim Liegdaten As New DataTable
            ' liegid is compared as a string, so only ids sorting after '000000' are listed. The
            ' display text joins wirtschaftskoerper, liegid and the street in parentheses.
            Dim p_sSQl As String = "SELECT liegid,  wirtschaftskoerper  + ' - '+  liegid + '  (' + strasse + ')' as anzeige   FROM T_LIEGENSCHAFT where liegid > '000000' "

            ' Sql String
            If chkAufgelassen.Checked = False Then
                ' Unless the checkbox is ticked, properties whose owner is 'AUFGELASSEN' are
                ' hidden. NOT LIKE without wildcards works as an inequality, and under SQL rules
                ' rows with a NULL owner are excluded too.
                p_sSQl &= " and eigentuemer not like 'AUFGELASSEN'   "
            End If
            p_sSQl &= " order by wirtschaftskoerper,LIEGID"

            ' SQL ausführen
            Liegdaten = m_datasource.RunQuery(p_sSQl)

            ' The placeholder row shares the value "Bitte wählen" in both columns, so
            ' LoadComboObjekt, LoadDaten and speichern can test SelectedValue against that
            ' literal.
            Dim row As DataRow = Liegdaten.NewRow
            row.Item("liegid") = "Bitte wählen"
            row.Item("anzeige") = "Bitte wählen"
            Liegdaten.Rows.InsertAt(row, 0)

            ' Combo befüllen
            cbLiegID.DisplayMember = "anzeige"
            cbLiegID.ValueMember = "liegid"
            ' Assigning DataSource selects the first row, the placeholder, which raises
            ' SelectedIndexChanged and runs LoadComboObjekt with that value.
            cbLiegID.DataSource = Liegdaten

        Catch ex As Exception
            MsgBox("Fehler beim Befüllen der Combo(Liegenschaft)." + ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Befüllen des Dropdown-Menüs 'Objekt'
    ''' </summary>
    Private Sub LoadComboObjekt()
        Try
            ' With the placeholder selected the object combo is only disabled; its earlier items
            ' stay in place.
            If cbLiegID.SelectedValue <> "Bitte wählen" Then
                cbObjekt.Enabled = True
                ' Apostrophes in the id are doubled so the value stays inside the SQL string
                ' literal; objects are listed by objid, shown as "objid - bez".
                Dim sqllieg As String = "SELECT objid, objid + ' - '+ bez   as anzeige   FROM T_objekt where liegid ='" & Convert.ToString(cbLiegID.SelectedValue).Replace("'", "''") & "' order by objid "
                Dim liegdaten As DataTable = m_datasource.RunQuery(sqllieg)

                Dim row As DataRow = liegdaten.NewRow
                row.Item("objid") = "Bitte wählen"
                row.Item("anzeige") = "Bitte wählen"
                liegdaten.Rows.InsertAt(row, 0)

                ' One row means only the placeholder, so the property has no objects. A "000"
                ' entry is added so a selectable non-placeholder value exists. Example: a property
                ' with zero objects gives the items "Bitte wählen" and "000", and speichern
                ' accepts "000".
                If liegdaten.Rows.Count = 1 Then
                    Dim rowneu As DataRow = liegdaten.NewRow
                    rowneu.Item("objid") = "000"
                    rowneu.Item("anzeige") = "000"
                    liegdaten.Rows.Add(rowneu)
                End If

                cbObjekt.DisplayMember = "anzeige"
                cbObjekt.ValueMember = "objid"
                cbObjekt.DataSource = liegdaten
            Else
                cbObjekt.Enabled = False
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Befüllen der Combo(Objekte). " + ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Befüllen des Dropdown-Menüs 'ÖNACE'
    ''' </summary>
    Private Sub LoadComboOenance()
        Try
            ' Filling is delegated to FEnergieEdit.LoadLookupCombo with the lookup key
            ' "abteilung_OEN" and the columns "short" and "Long"; this message leaves out
            ' ex.Message.
            FEnergieEdit.LoadLookupCombo("abteilung_OEN", Me.cbOenace, Me.m_datasource, "short", "Long")
        Catch ex As Exception
            MsgBox("Fehler beim Befüllen der Combo(Önance)", MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Befüllen des Dropdown-Menüs 'HGT'
    ''' </summary>
    Private Sub LoadComboHGT()
        Try

            ' ISNULL keeps a missing district from turning the whole display text into NULL; a
            ' station with NULL bezirk appears as "code ()". Grouping on code and display text
            ' lists each code once per distinct district.
            Dim sqlhgt As String = "SELECT ADRHG ,adrhg + ' (' + isnull(bezirk,'') + ')' as displayAdrhg  FROM T_EM_HGT" + vbNewLine
            sqlhgt += "  GROUP BY ADRHG,adrhg + ' (' + isnull(bezirk,'') + ')'  order by ADRHG" + vbNewLine

            cbHgt.DisplayMember = "displayAdrhg"
            cbHgt.ValueMember = "adrhg"
            cbHgt.DataSource = m_datasource.RunQuery(sqlhgt)
        Catch ex As Exception
            MsgBox("Fehler beim Befüllen der Combo('Heizgradtage')", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Laden der Daten in das Formular
    ''' </summary>
    Private Sub LoadDaten()
        ' Until a new building is saved, EbbId holds its type id: there is no building to load.
        If m_status = StatusEbbPool.neu Then Return
        ' Only the first row of the result is used. When t_em_ebb has no liegid, or an empty or
        ' NULL objid, the values from the joined t_em_ebb_rkv row are used instead.
        Try
            Dim selectstat As String = "SELECT typgruppe,bezeichnung,strasse,ort,plz,telefon,email,verantwortlich1,verantwortlich2,dwv1,dwv2,adrhg,abteilung,case when " + vbNewLine
            selectstat += " liegid is null then t_em_ebb_rkv.lieg_id else liegid end as liegid,case when len(objid) = 0 or objid is null then t_em_ebb_rkv.obj_id else objid end as objid,t_em_ebb.typ_id,pnr1,pnr2,datenlieferant,datenlieferantpnr,teldatenlieferant,datenlieferant2,datenlieferantpnr2,teldatenlieferant2,datenlieferant3,datenlieferantpnr3,teldatenlieferant3 " + vbNewLine
            selectstat += ",hgt_station" + vbNewLine
            selectstat += " FROM T_EM_EBB left join t_em_ebbtyp on t_em_ebb.typ_id = t_em_ebbtyp.typ_id left join t_em_ebb_rkv on t_em_ebb.ebb_id = t_em_ebb_rkv.ebb_id " + vbNewLine
            selectstat &= " where t_em_ebb.ebb_id = " & EbbId

            Dim datePool As DataTable = m_datasource.RunQuery(selectstat)

            If datePool.Rows.Count > 0 Then
                Dim einRow As DataRow = datePool.Rows(0)

                'tbWirtschaftskoerper,tbStrasse,tbPLZ, tbOrt

                'Laden des Funktionsstandortes
                Dim sql As String = "select distinct *   from t_em_ebb_rkv where ebb_id=" & EbbId
                ' The master-data check below runs only when the record has exactly one location
                ' row in t_em_ebb_rkv; with zero or several rows the stored address is shown
                ' unchanged.
                Dim dt_rkv As DataTable = m_datasource.RunQuery(sql)
                If dt_rkv.Rows.Count = 1 Then
                    'Pruft ob mehr als 1 Funktionsstandort vorhanden sind
                    Dim sql2 As String
                    ' Returns a row only if this liegid/objid pair appears exactly once in the
                    ' whole of T_EM_EBB_RKV, so no other record shares the location; single quotes
                    ' are doubled as in LoadComboObjekt.
                    sql2 = "select count(lieg_id), lieg_id from dbo.T_EM_EBB_RKV group by lieg_id,obj_id having count(lieg_id)=1 and lieg_id = '" & Convert.ToString(einRow("liegid")).Replace("'", "''") & "' and obj_id='" & Convert.ToString(einRow("objid")).Replace("'", "''") & "'"
                    Dim table2 As DataTable = m_datasource.RunQuery(sql2)
                    'Lädt die Daten der Liegenschaft aus dem FS 
                    Dim dt = EMMain.GetTLiegenschaftsDaten(CStr(dt_rkv.Rows(0).Item("lieg_id")), m_datasource)

                    ' The stored address is used, and made editable, when the property has no
                    ' master data or the location is missing or shared; otherwise the master-data
                    ' address is shown read-only.
                    If dt.Rows.Count = 0 OrElse
                        table2.Rows.Count = 0 Then 'Funktionsstandort nicht angelegt

                        tbWirtschaftskoerper.Text = einRow("bezeichnung").ToString
                        tbStrasse.Text = einRow("strasse").ToString
                        tbOrt.Text = einRow("ort").ToString
                        tbPLZ.Text = einRow("plz").ToString
                        'Eingabefelder wieder editierbar machen
                        tbWirtschaftskoerper.ReadOnly = False
                        tbWirtschaftskoerper.BackColor = Color.White
                        tbStrasse.ReadOnly = False
                        tbStrasse.BackColor = Color.White
                        tbPLZ.ReadOnly = False
                        tbPLZ.BackColor = Color.White
                        tbOrt.ReadOnly = False
                        tbOrt.BackColor = Color.White

                    Else ''Funktionsstandort angelegt

                        ' Khaki marks read-only fields filled from master data; the street line
                        ' joins strasse and HAUSNR with a space.
                        tbWirtschaftskoerper.Text = dt.Rows(0).Item("Wirtschaftskoerper")
                        tbStrasse.Text = dt.Rows(0).Item("strasse") & " " & dt.Rows(0).Item("HAUSNR").ToString
                        tbPLZ.Text = dt.Rows(0).Item("plz")
                        tbOrt.Text = dt.Rows(0).Item("ort")
                        'Eingabefelder auf readonly setzen und Hintergrundfarbe wechseln
                        tbWirtschaftskoerper.ReadOnly = True
                        tbWirtschaftskoerper.BackColor = Color.Khaki
                        tbStrasse.ReadOnly = True
                        tbStrasse.BackColor = Color.Khaki
                        tbPLZ.ReadOnly = True
                        tbPLZ.BackColor = Color.Khaki
                        tbOrt.ReadOnly = True
                        tbOrt.BackColor = Color.Khaki

                    End If
                Else
                    ' In this branch ReadOnly and BackColor are not touched, so a lock applied by
                    ' an earlier LoadDaten call stays in place.
                    tbWirtschaftskoerper.Text = einRow("bezeichnung").ToString
                    tbStrasse.Text = einRow("strasse").ToString
                    tbOrt.Text = einRow("ort").ToString
                    tbPLZ.Text = einRow("plz").ToString

                End If

                tbTelefon.Text = einRow("telefon").ToString

                'tbEmail, tbErsteVerantwortlicher, tbErsterTel, tbZweiterVerantwortlicher, tbZweiterTel
                If IsDBNull(einRow("pnr1")) OrElse
                        einRow("pnr1") = String.Empty Then
                    ' Without pnr1 the first responsible person was typed freely, so name, phone
                    ' and email come from the stored columns.
                    tbErsteVerantwortlicher.BackColor = Color.White
                    tbErsterTel.BackColor = Color.White
                    tbEmail.Text = einRow("email").ToString
                    tbErsteVerantwortlicher.Text = einRow("verantwortlich1").ToString
                    tbErsterTel.Text = einRow("dwv1").ToString
                Else

                    ' The directory id is left-padded with three zeros and then cut to its last
                    ' seven characters to match PNR. Example: id "1234" becomes "0001234", and
                    ' "12345" becomes "00012345" and then "0012345". pnr1 is inserted unquoted.
                    Dim p As String = "select ident,erw.HauptNrBez as hauptnummer,klappe from t_fms_person left join T_telvz_vwMitarbeiterErw erw on   right('000' + erw.Id,7) = T_FMS_Person.PNR where t_fms_person.pnr=" & einRow("pnr1")
                    ' Rows(0) requires the person to exist; if none is found, the exception goes
                    ' to the outer Catch and the remaining fields are not loaded.
                    Dim row As DataRow = m_datasource.RunQuery(p).Rows(0)
                    tbErsteVerantwortlicher.Text = row("ident").ToString.Trim
                    ' The personal number is kept in Tag; speichern writes Tag back as pnr1, while
                    ' Text only holds the display name.
                    tbErsteVerantwortlicher.Tag = einRow("pnr1")
                    If row("hauptnummer").ToString <> String.Empty Then
                        ' A directory phone is shown as "main number / extension" and locked.
                        tbErsterTel.Text = row("hauptnummer") & " / " & row("klappe")
                        tbErsterTel.BackColor = Color.Khaki
                        tbErsterTel.ReadOnly = True
                    End If


                    tbErsteVerantwortlicher.BackColor = Color.Khaki
                    tbErsteVerantwortlicher.ReadOnly = True

                    ' The email is the department address of the person's AbteilungsID in the
                    ' directory view, not a personal address.
                    Dim sel = ("select email from  T_telvz_vwDienststellen where abtid in  (select AbteilungsID from T_telvz_vwMitarbeiterErw where  right('000' + Id,7) =" & einRow("pnr1") & " )")

                    Dim dtEmail As DataTable
                    dtEmail = m_datasource.RunQuery(sel)
                    ' A non-empty directory email wins and is locked. If it is blank or no
                    ' department row exists, the stored email is shown and stays editable.
                    If dtEmail.Rows.Count > 0 Then
                        If dtEmail.Rows(0).Item("email").ToString = String.Empty Then
                            tbEmail.ReadOnly = False
                            tbEmail.BackColor = Color.White
                            tbEmail.Text = einRow("email").ToString
                        Else
                            tbEmail.ReadOnly = True
                            tbEmail.BackColor = Color.Khaki
                            tbEmail.Text = dtEmail.Rows(0).Item("email").ToString
                        End If
                    Else
                        tbEmail.ReadOnly = False
                        tbEmail.BackColor = Color.White
                        tbEmail.Text = einRow("email").ToString
                    End If
                End If
                ' A stored dwv1 overrides the directory number and unlocks the field. This matches
                ' speichern, which in edit mode stores an empty string for a locked directory
                ' number, so such a number is looked up again on every load.
                If einRow("dwv1").ToString <> String.Empty Then
                    tbErsterTel.Text = einRow("dwv1")
                    tbErsterTel.ReadOnly = False
                    tbErsterTel.BackColor = Color.White
                End If

                ' Second responsible person: same rules as the first, but the email field is not
                ' touched.
                If IsDBNull(einRow("pnr2")) OrElse
                        einRow("pnr2") = String.Empty Then
                    tbZweiterVerantwortlicher.BackColor = Color.White
                    tbZweiterTel.BackColor = Color.White

                    tbZweiterVerantwortlicher.Text = einRow("verantwortlich2").ToString
                    tbZweiterTel.Text = einRow("dwv2").ToString
                Else

                    Dim p As String = "select ident,erw.HauptNrBez as  hauptnummer,klappe from t_fms_person left join T_telvz_vwMitarbeiterErw erw on   right('000' + erw.Id,7) = T_FMS_Person.PNR where t_fms_person.pnr=" & einRow("pnr2")
                    Dim row As DataRow = m_datasource.RunQuery(p).Rows(0)
                    tbZweiterVerantwortlicher.Text = row("ident").ToString.Trim
                    tbZweiterVerantwortlicher.Tag = einRow("pnr2")
                    If row("hauptnummer").ToString <> String.Empty Then
                        tbZweiterTel.Text = row("hauptnummer") & " / " & row("klappe")
                        tbZweiterTel.BackColor = Color.Khaki
                        tbZweiterTel.ReadOnly = True
                    End If
                    tbZweiterVerantwortlicher.BackColor = Color.Khaki
                    tbZweiterVerantwortlicher.ReadOnly = True

                End If

                ' As with dwv1, a stored dwv2 takes precedence over the directory number and
                ' leaves the field editable.
                If einRow("dwv2").ToString <> String.Empty Then
                    tbZweiterTel.Text = einRow("dwv2")
                    tbZweiterTel.ReadOnly = False
                    tbZweiterTel.BackColor = Color.White
                End If

                ' First data supplier: a free-text entry when no personal number is stored,
                ' otherwise a directory lookup by datenlieferantpnr, as for the responsible
                ' persons.
                If IsDBNull(einRow(
                     "datenlieferantpnr")) OrElse
                        einRow("datenlieferantpnr") = String.Empty Then
                    tbDatenlieferant.BackColor = Color.White
                    tbTelDatenlieferant.BackColor = Color.White

                    tbDatenlieferant.Text = einRow("datenlieferant").ToString
                    tbTelDatenlieferant.Text = einRow("TelDatenlieferant").ToString
                Else

                    Dim p As String = "select ident,erw.HauptNrBez as hauptnummer,klappe from t_fms_person   left join T_telvz_vwMitarbeiterErw erw on   right('000' + erw.Id,7) = T_FMS_Person.PNR where t_fms_person.pnr=" & einRow("datenlieferantpnr")
                    Dim row As DataRow = m_datasource.RunQuery(p).Rows(0)
                    tbDatenlieferant.Text = row("ident").ToString.Trim
                    tbDatenlieferant.Tag = einRow("datenlieferantpnr")
                    If row("hauptnummer").ToString <> String.Empty Then
                        tbTelDatenlieferant.Text = row("hauptnummer") & " / " & row("klappe")
                        tbTelDatenlieferant.BackColor = Color.Khaki
                        tbTelDatenlieferant.ReadOnly = True
                    End If
                    tbDatenlieferant.BackColor = Color.Khaki
                    tbDatenlieferant.ReadOnly = True

                End If

                ' A stored supplier phone replaces the directory number and unlocks the field.
                If einRow("teldatenlieferant").ToString <> String.Empty Then
                    tbTelDatenlieferant.Text = einRow("teldatenlieferant")
                    tbTelDatenlieferant.ReadOnly = False
                    tbTelDatenlieferant.BackColor = Color.White
                End If

                'datenlieferantpnr2, datenlieferantpnr3
                If IsDBNull(einRow(
                     "datenlieferantpnr2")) OrElse
                        einRow("datenlieferantpnr2") = String.Empty Then
                    tbDatenlieferant2.BackColor = Color.White
                    tbTelDatenlieferant2.BackColor = Color.White

                    tbDatenlieferant2.Text = einRow("datenlieferant2").ToString
                    tbTelDatenlieferant2.Text = einRow("TelDatenlieferant2").ToString
                Else

                    Dim p As String = "select ident,erw.HauptNrBez as hauptnummer,klappe from t_fms_person   left join T_telvz_vwMitarbeiterErw erw on   right('000' + erw.Id,7) = T_FMS_Person.PNR where t_fms_person.pnr=" & einRow("datenlieferantpnr2")
                    Dim row As DataRow = m_datasource.RunQuery(p).Rows(0)
                    tbDatenlieferant2.Text = row("ident").ToString.Trim
                    tbDatenlieferant2.Tag = einRow("datenlieferantpnr2")
                    If row("hauptnummer").ToString <> String.Empty Then
                        tbTelDatenlieferant2.Text = row("hauptnummer") & " / " & row("klappe")
                        tbTelDatenlieferant2.BackColor = Color.Khaki
                        tbTelDatenlieferant2.ReadOnly = True
                    End If
                    tbDatenlieferant2.BackColor = Color.Khaki
                    tbDatenlieferant2.ReadOnly = True

                End If

                If einRow("teldatenlieferant2").ToString <> String.Empty Then
                    tbTelDatenlieferant2.Text = einRow("teldatenlieferant2")
                    tbTelDatenlieferant2.ReadOnly = False
                    tbTelDatenlieferant2.BackColor = Color.White
                End If

                'datenlieferant3, datenlieferantpnr3, teldatenlieferant3
                If IsDBNull(einRow(
                     "datenlieferantpnr3")) OrElse
                        einRow("datenlieferantpnr3") = String.Empty Then
                    tbDatenlieferant3.BackColor = Color.White
                    tbTelDatenlieferant3.BackColor = Color.White

                    tbDatenlieferant3.Text = einRow("datenlieferant3").ToString
                    tbTelDatenlieferant3.Text = einRow("TelDatenlieferant3").ToString
                Else

                    Dim p As String = "select ident,erw.HauptNrBez as hauptnummer,klappe from t_fms_person   left join T_telvz_vwMitarbeiterErw erw on   right('000' + erw.Id,7) = T_FMS_Person.PNR where t_fms_person.pnr=" & einRow("datenlieferantpnr3")
                    Dim row As DataRow = m_datasource.RunQuery(p).Rows(0)
                    tbDatenlieferant3.Text = row("ident").ToString.Trim
                    tbDatenlieferant3.Tag = einRow("datenlieferantpnr3")
                    If row("hauptnummer").ToString <> String.Empty Then
                        tbTelDatenlieferant3.Text = row("hauptnummer") & " / " & row("klappe")
                        tbTelDatenlieferant3.BackColor = Color.Khaki
                        tbTelDatenlieferant3.ReadOnly = True
                    End If
                    tbDatenlieferant3.BackColor = Color.Khaki
                    tbDatenlieferant3.ReadOnly = True

                End If

                ' Same override rule for the third supplier's phone as for the first.
                If einRow("teldatenlieferant3").ToString <> String.Empty Then
                    tbTelDatenlieferant3.Text = einRow("teldatenlieferant3")
                    tbTelDatenlieferant3.ReadOnly = False
                    tbTelDatenlieferant3.BackColor = Color.White
                End If

                'cbHgt, cbOenace, cbLiegID, cbObjekt, cbTyp
                cbHgt.SelectedValue = einRow("adrhg").ToString
                cbOenace.SelectedValue = einRow("abteilung")

                If einRow("liegid") IsNot DBNull.Value Then
                    ' Selecting a property raises cbLiegID_SelectedIndexChanged, which refills
                    ' cbObjekt. That must happen before objid is selected below, or the stored
                    ' object would not be among the items.
                    cbLiegID.SelectedValue = einRow("liegid")
                Else
                    cbLiegID.SelectedValue = "Bitte wählen"

                End If

                ' Three cases: a non-empty objid is selected; a NULL objid (none in t_em_ebb or
                ' t_em_ebb_rkv) maps to the "000" entry; an empty string maps back to the
                ' placeholder.
                If einRow("objid").ToString.Length > 0 Then
                    cbObjekt.SelectedValue = einRow("objid")
                Else

                    If IsDBNull(einRow("objid")) Then
                        cbObjekt.SelectedValue = "000"
                    Else
                        cbObjekt.SelectedValue = "Bitte wählen"
                    End If
                End If

                cbTyp.SelectedValue = einRow("typ_id")

                ' The heading shows the record's name ahead of "Energiebuchhaltungsbereich".
                lbueberschrift.Text = einRow("bezeichnung").ToString + " Energiebuchhaltungsbereich"

                tbStation.Text = einRow("hgt_station").ToString

            End If

        Catch ex As Exception
            MsgBox("Fehler beim Laden der Daten" & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click

        ' speichern reports its own errors and validation messages and ends by reloading and
        ' disabling the save buttons.
        speichern()

    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        ' Closing reports Yes whether or not anything was saved; unsaved edits are discarded
        ' without a prompt.
        Me.DialogResult = Windows.Forms.DialogResult.Yes
        Me.Close()
    End Sub

    Private Sub cmdAbschliessen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAbschliessen.Click
        ' Saves only when changes are pending, which is shown by the Save button being enabled.
        ' The dialog closes with Yes even if speichern stopped at a validation message.
        If cmdSave.Enabled = True Then
            speichern()

        End If

        Me.DialogResult = Windows.Forms.DialogResult.Yes
        Me.Close()
    End Sub

    ''' <summary>
    ''' Checks in order: property selected, object selected, name not empty; the first failing check
    ''' shows its message and nothing is written.
    ''' </summary>
    Private Sub speichern()
        Try
            If cbLiegID.SelectedValue <> "Bitte wählen" Then
                If cbObjekt.SelectedValue <> "Bitte wählen" Then
                    If tbWirtschaftskoerper.Text <> String.Empty Then

                        Dim oenace
                        ' The ÖNACE placeholder maps to Nothing so no placeholder text is written
                        ' to abteilung.
                        If cbOenace.SelectedValue = "Bitte wählen" Then
                            oenace = Nothing
                        Else
                            oenace = cbOenace.SelectedValue
                        End If

                        ' InsertUpateManager instanzieren: Sie übernimmt die Aufgabe der Erstellung und Verwaltung von SQL-Statements
                        Dim iuManager As New TORTERIO.BLL.InsertUpateManager(m_datasource, "t_em_ebb")
                        ' es können beliebig viele Datenfelder und Bedingungsfelder hinzugefügt werden
                        iuManager.AddDataParameter("liegid", cbLiegID.SelectedValue)
                        ' These columns are written in both modes. The pnr columns take the text
                        ' box Tags, which hold a personal number, Nothing, or an empty string
                        ' after a picker returned no person.
                        iuManager.AddDataParameter("objid", cbObjekt.SelectedValue)
                        iuManager.AddDataParameter("bezeichnung", tbWirtschaftskoerper.Text)
                        iuManager.AddDataParameter("strasse", tbStrasse.Text)
                        iuManager.AddDataParameter("plz", tbPLZ.Text)
                        iuManager.AddDataParameter("ort", tbOrt.Text)
                        iuManager.AddDataParameter("telefon", tbTelefon.Text)
                        iuManager.AddDataParameter("email", tbEmail.Text)
                        iuManager.AddDataParameter("verantwortlich1", tbErsteVerantwortlicher.Text)
                        iuManager.AddDataParameter("verantwortlich2", tbZweiterVerantwortlicher.Text)
                        iuManager.AddDataParameter("abteilung", oenace)
                        iuManager.AddDataParameter("adrhg", cbHgt.SelectedValue)
                        iuManager.AddDataParameter("pnr1", tbErsteVerantwortlicher.Tag)
                        iuManager.AddDataParameter("pnr2", tbZweiterVerantwortlicher.Tag)
                        iuManager.AddDataParameter("datenlieferant", tbDatenlieferant.Text)
                        iuManager.AddDataParameter("datenlieferantpnr", tbDatenlieferant.Tag)
                        iuManager.AddDataParameter("datenlieferant2", tbDatenlieferant2.Text)
                        iuManager.AddDataParameter("datenlieferantpnr2", tbDatenlieferant2.Tag)
                        iuManager.AddDataParameter("datenlieferant3", tbDatenlieferant3.Text)
                        iuManager.AddDataParameter("datenlieferantpnr3", tbDatenlieferant3.Tag)
                        iuManager.AddDataParameter("hgt_station", tbStation.Text.ToString)

                        If m_status = StatusEbbPool.edit Then
                            ' Falls back to typ_id 1 when no type is selected.
                            Dim typ_id As Integer = 1
                            If Me.cbTyp.SelectedValue IsNot Nothing Then
                                typ_id = Me.cbTyp.SelectedValue
                            End If
                            iuManager.AddDataParameter("typ_id", typ_id)

                            'Falls eine Person aus dem Telefonbuch gewählt wurde ist die Telefonnummer nicht editierbar
                            iuManager.AddDataParameter("dwv1", If(tbErsteVerantwortlicher.Tag Is Nothing OrElse Not tbErsterTel.ReadOnly, tbErsterTel.Text, ""))
                            ' A phone is written only when typed: if a directory person is set and
                            ' the phone box is locked, an empty string is stored. Example: first
                            ' person picked with a directory number, so Tag holds the number and
                            ' ReadOnly is True, and dwv1 is saved as "". LoadDaten then shows the
                            ' directory number again.
                            iuManager.AddDataParameter("dwv2", If(tbZweiterVerantwortlicher.Tag Is Nothing OrElse Not tbZweiterTel.ReadOnly, tbZweiterTel.Text, ""))

                            iuManager.AddDataParameter("teldatenlieferant", If(tbDatenlieferant.Tag Is Nothing OrElse Not tbTelDatenlieferant.ReadOnly, tbTelDatenlieferant.Text, ""))
                            iuManager.AddDataParameter("teldatenlieferant2", If(tbDatenlieferant2.Tag Is Nothing OrElse Not tbTelDatenlieferant2.ReadOnly, tbTelDatenlieferant2.Text, ""))
                            iuManager.AddDataParameter("teldatenlieferant3", If(tbDatenlieferant3.Tag Is Nothing OrElse Not tbTelDatenlieferant3.ReadOnly, tbTelDatenlieferant3.Text, ""))

                            ' The update is limited to this record's ebb_id.
                            iuManager.AddWhereParameter("ebb_id", EbbId)
                            iuManager.PerformUpdate()

                        ElseIf m_status = StatusEbbPool.neu Then
                            ' In new mode every phone is written as displayed, directory numbers
                            ' included, and the record starts with ausblenden set to "False".
                            iuManager.AddDataParameter("typ_id", cbTyp.SelectedValue)
                            iuManager.AddDataParameter("dwv1", tbErsterTel.Text)
                            iuManager.AddDataParameter("dwv2", tbZweiterTel.Text)
                            iuManager.AddDataParameter("teldatenlieferant", tbTelDatenlieferant.Text)
                            iuManager.AddDataParameter("teldatenlieferant2", tbTelDatenlieferant2.Text)
                            iuManager.AddDataParameter("teldatenlieferant3", tbTelDatenlieferant3.Text)
                            iuManager.AddDataParameter("ausblenden", "False")

                            iuManager.PerformInsert()

                            ' The new id is taken as the highest ebb_id after the insert. From
                            ' here on EbbId means the record id, no longer the type id, and later
                            ' saves take the update branch.
                            m_ebbId = iuManager.SelectMaxId("ebb_id")
                            m_status = StatusEbbPool.edit

                        End If

                    Else
                        MsgBox("Bitte geben Sie einen Wirtschaftskörper an. ", MsgBoxStyle.Exclamation)
                    End If
                Else
                    MsgBox("Bitte wählen Sie ein Objekt aus.", MsgBoxStyle.Exclamation)
                End If
            Else
                MsgBox("Bitte wählen Sie eine Liegenschaft aus!", MsgBoxStyle.Exclamation)
            End If

            ' Runs after failed validations as well. In new mode with nothing inserted, LoadDaten
            ' returns at once; after a save it restores the lock and colour state from the stored
            ' data.
            LoadDaten()

            ' Reloading raised the change handlers, so the buttons are switched off here to show
            ' that nothing is pending.
            cmdSave.Enabled = False
            cmdAbschliessen.Enabled = False
        Catch ex As Exception
            MsgBox(String.Format("Fehler beim Speichern: {0}", ex.Message), MsgBoxStyle.Critical)
            ' The error is shown to the user and also written to the log with the form type.
            TORTERIO.LogHandler.LogError(GetType(FAddEbbPool), "Fehler beim Speichern: ", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Wired through Handles, so it runs for every selection change, including the programmatic
    ''' ones during loading, and keeps the object list in step with the property.
    ''' </summary>
    Private Sub cbLiegID_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbLiegID.SelectedIndexChanged
        LoadComboObjekt()
    End Sub

    ''' <summary>
    ''' Any edit in these text boxes counts as a pending change; the buttons are enabled only with
    ''' write rights, and exceptions are swallowed without a message.
    ''' </summary>
    Private Sub textbox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbWirtschaftskoerper.TextChanged, tbDatenlieferant3.TextChanged, tbDatenlieferant2.TextChanged, tbDatenlieferant.TextChanged, tbTelDatenlieferant.TextChanged, tbTelDatenlieferant2.TextChanged, tbTelDatenlieferant3.TextChanged, tbErsteVerantwortlicher.TextChanged, tbEmail.TextChanged, tbErsterTel.TextChanged, tbZweiterVerantwortlicher.TextChanged, tbZweiterTel.TextChanged, tbStrasse.TextChanged, tbPLZ.TextChanged, tbOrt.TextChanged, tbTelefon.TextChanged, tbStation.TextChanged
        Try
            If m_secPolicy.AllowWrite Then
                cmdSave.Enabled = True
                cmdAbschliessen.Enabled = True
            End If


        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Combo changes count as pending changes under the same write-right rule; the property combo
    ''' is handled separately.
    ''' </summary>
    Private Sub combo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbTyp.SelectedIndexChanged, cbObjekt.SelectedIndexChanged, cbHgt.SelectedIndexChanged, cbOenace.SelectedIndexChanged
        Try
            If m_secPolicy.AllowWrite Then
                cmdSave.Enabled = True
                cmdAbschliessen.Enabled = True
            End If

        Catch ex As Exception
            MsgBox("Fehler beim Combowechsel " + ex.Message + " " + If(ex.InnerException IsNot Nothing, ex.InnerException.Message, ""), MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Besides enabling the buttons, copies the selected property's master address into the four
    ''' address fields, or clears them when the lookup returns no row. The lock state set by
    ''' LoadDaten is not changed.
    ''' </summary>
    Private Sub combo_Liegchanged(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If m_secPolicy.AllowWrite Then
                cmdSave.Enabled = True
                cmdAbschliessen.Enabled = True
            End If

            ' SelectedValue is Nothing when no item is selected, for example while the DataSource
            ' is being replaced.
            If cbLiegID.SelectedValue IsNot Nothing Then
                Dim dt = EMMain.GetTLiegenschaftsDaten(CStr(cbLiegID.SelectedValue), m_datasource)

                If dt.Rows.Count > 0 Then
                    'tbWirtschaftskoerper,tbStrasse,tbPLZ, tbOrt
                    tbWirtschaftskoerper.Text = dt.Rows(0).Item("Wirtschaftskoerper")
                    tbStrasse.Text = dt.Rows(0).Item("strasse") & " " & dt.Rows(0).Item("Hausnr").ToString
                    tbPLZ.Text = dt.Rows(0).Item("plz")
                    tbOrt.Text = dt.Rows(0).Item("ort")
                Else
                    tbWirtschaftskoerper.Text = ""
                    tbStrasse.Text = ""
                    tbPLZ.Text = ""
                    tbOrt.Text = ""
                End If

            End If

        Catch ex As Exception
            MsgBox("Fehler beim LiegWechsel. " + ex.Message + " " + If(ex.InnerException IsNot Nothing, ex.InnerException.Message, ""), MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub chkAufgelassen_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAufgelassen.CheckedChanged
        ' The property list is rebuilt with or without closed properties, which resets the
        ' selection to the placeholder; LoadDaten then reselects the stored record's values. In
        ' new mode LoadDaten returns early, so the selection stays at the placeholder.
        LoadComboLieg()
        LoadDaten()
    End Sub

    ''' <summary>
    ''' Opens the person picker for the second responsible person, preselecting the current personal
    ''' number with a trailing semicolon.
    ''' </summary>
    Private Sub cmdIpaSelect2_Click(sender As Object, e As EventArgs) Handles cmdIpaSelect2.Click
        Try
            Dim Vorauswahl As String = ""
            If Not (IsDBNull(tbZweiterVerantwortlicher.Tag)) AndAlso Not (tbZweiterVerantwortlicher.Tag Is Nothing) Then
                Vorauswahl = tbZweiterVerantwortlicher.Tag.ToString & ";"
            End If
            Dim hp As New PersonSelector(Vorauswahl, 1, Me.m_datasource, PersonSelector.FormContent.Full, PersonSelector.FormInitialState.List, PersonSelector.ExternalActions.TelVz2, Nothing)
            If hp.ShowSelector(Me) = DialogResult.OK Then


                ' PNRs is returned with semicolons; removing them gives the bare number stored in
                ' Tag. Example: "0012345;" becomes "0012345".
                tbZweiterVerantwortlicher.Tag = hp.PNRs.ToString.Replace(";", "")
                tbZweiterVerantwortlicher.Text = hp.Names

                ' If no person was returned the phone field keeps its previous text and state;
                ' otherwise a directory number locks it and a missing number leaves it editable.
                If hp.PNRs <> String.Empty Then
                    Dim tel = FZaehlerEdit.LadenTelNr(m_datasource, hp.PNRs.ToString.Replace(";", ""))
                    If tel <> String.Empty Then
                        tbZweiterTel.Text = tel
                        tbZweiterTel.BackColor = Color.Khaki
                        tbZweiterTel.ReadOnly = True
                    Else
                        tbZweiterTel.BackColor = Color.White
                        tbZweiterTel.ReadOnly = False
                    End If
                End If

                ' The name is locked only when a personal number was chosen; an empty result makes
                ' it free text again.
                If hp.PNRs.ToString.Replace(";", "") = String.Empty Then
                    tbZweiterVerantwortlicher.BackColor = Color.White
                    tbZweiterVerantwortlicher.ReadOnly = False
                Else
                    tbZweiterVerantwortlicher.BackColor = Color.Khaki
                    tbZweiterVerantwortlicher.ReadOnly = True
                End If
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Öffnen der Personen. " + ex.Message, MsgBoxStyle.OkOnly)
        End Try


    End Sub

    ''' <summary>
    ''' Same flow as the second responsible person, applied to the first person's name and phone
    ''' fields.
    ''' </summary>
    Private Sub cmdIpaSelect_Click(sender As Object, e As EventArgs) Handles cmdIpaSelect.Click
        Try
            Dim Vorauswahl As String = ""
            If Not (IsDBNull(tbErsteVerantwortlicher.Tag)) AndAlso Not (tbErsteVerantwortlicher.Tag Is Nothing) Then
                Vorauswahl = tbErsteVerantwortlicher.Tag.ToString & ";"
            End If
            Dim hp As New PersonSelector(Vorauswahl, 1, Me.m_datasource, PersonSelector.FormContent.Full, PersonSelector.FormInitialState.List, PersonSelector.ExternalActions.TelVz2, Nothing)
            If hp.ShowSelector(Me) = DialogResult.OK Then


                tbErsteVerantwortlicher.Tag = hp.PNRs.ToString.Replace(";", "")
                tbErsteVerantwortlicher.Text = hp.Names

                If hp.PNRs <> String.Empty Then
                    Dim tel = FZaehlerEdit.LadenTelNr(m_datasource, hp.PNRs.ToString.Replace(";", ""))
                    If tel <> String.Empty Then
                        tbErsterTel.Text = tel
                        tbErsterTel.BackColor = Color.Khaki
                        tbErsterTel.ReadOnly = True
                    Else
                        tbErsterTel.BackColor = Color.White
                        tbErsterTel.ReadOnly = False
                    End If
                End If

                If hp.PNRs.ToString.Replace(";", "") = String.Empty Then
                    tbErsteVerantwortlicher.BackColor = Color.White
                    tbErsteVerantwortlicher.ReadOnly = False
                Else
                    tbErsteVerantwortlicher.BackColor = Color.Khaki
                    tbErsteVerantwortlicher.ReadOnly = True
                End If
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Öffnen der Personen. " + ex.Message, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the responsible-person pickers, the phone is cleared when no person is returned, and
    ''' name and phone are locked or unlocked together.
    ''' </summary>
    Private Sub cmdDatenlieferant_Click(sender As Object, e As EventArgs) Handles cmdDatenlieferant.Click
        Try

            Dim Vorauswahl As String = ""
            If Not (IsDBNull(tbDatenlieferant.Tag)) AndAlso Not (tbDatenlieferant.Tag Is Nothing) Then
                Vorauswahl = tbDatenlieferant.Tag.ToString & ";"
            End If
            Dim hp As New PersonSelector(Vorauswahl, 1, Me.m_datasource, PersonSelector.FormContent.Full, PersonSelector.FormInitialState.List, PersonSelector.ExternalActions.TelVz2, Nothing)
            If hp.ShowSelector(Me) = DialogResult.OK Then

                tbDatenlieferant.Tag = hp.PNRs.ToString.Replace(";", "")
                tbDatenlieferant.Text = hp.Names

                If hp.PNRs <> String.Empty Then
                    tbTelDatenlieferant.Text = FZaehlerEdit.LadenTelNr(m_datasource, hp.PNRs.ToString.Replace(";", ""))
                Else
                    tbTelDatenlieferant.Text = ""
                End If

                If hp.PNRs.ToString.Replace(";", "") = String.Empty Then
                    tbDatenlieferant.BackColor = Color.White
                    tbTelDatenlieferant.BackColor = Color.White
                    tbDatenlieferant.ReadOnly = False
                    tbTelDatenlieferant.ReadOnly = False
                Else
                    tbDatenlieferant.BackColor = Color.Khaki
                    tbTelDatenlieferant.BackColor = Color.Khaki
                    tbDatenlieferant.ReadOnly = True
                    tbTelDatenlieferant.ReadOnly = True
                End If

                ' An empty directory phone leaves the phone field editable even when a person was
                ' chosen, so a number can be typed.
                If tbTelDatenlieferant.Text = String.Empty Then
                    tbTelDatenlieferant.ReadOnly = False
                    tbTelDatenlieferant.BackColor = Color.White
                End If

            End If
        Catch ex As Exception
            MsgBox("Fehler beim öffnen der Personen. " + ex.Message, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the first data supplier, for the second supplier's fields.
    ''' </summary>
    Private Sub cmdDatenlieferant2_Click(sender As Object, e As EventArgs) Handles cmdDatenlieferant2.Click
        Try

            Dim Vorauswahl As String = ""
            If Not (IsDBNull(tbDatenlieferant2.Tag)) AndAlso Not (tbDatenlieferant2.Tag Is Nothing) Then
                Vorauswahl = tbDatenlieferant2.Tag.ToString & ";"
            End If
            Dim hp As New PersonSelector(Vorauswahl, 1, Me.m_datasource, PersonSelector.FormContent.Full, PersonSelector.FormInitialState.List, PersonSelector.ExternalActions.TelVz2, Nothing)
            If hp.ShowSelector(Me) = DialogResult.OK Then

                tbDatenlieferant2.Tag = hp.PNRs.ToString.Replace(";", "")
                tbDatenlieferant2.Text = hp.Names

                If hp.PNRs <> String.Empty Then
                    tbTelDatenlieferant2.Text = FZaehlerEdit.LadenTelNr(m_datasource, hp.PNRs.ToString.Replace(";", ""))
                Else
                    tbTelDatenlieferant2.Text = ""
                End If

                If hp.PNRs.ToString.Replace(";", "") = String.Empty Then
                    tbDatenlieferant2.BackColor = Color.White
                    tbTelDatenlieferant2.BackColor = Color.White
                    tbDatenlieferant2.ReadOnly = False
                    tbTelDatenlieferant2.ReadOnly = False
                Else
                    tbDatenlieferant2.BackColor = Color.Khaki
                    tbTelDatenlieferant2.BackColor = Color.Khaki
                    tbDatenlieferant2.ReadOnly = True
                    tbTelDatenlieferant2.ReadOnly = True
                End If

                If tbTelDatenlieferant2.Text = String.Empty Then
                    tbTelDatenlieferant2.ReadOnly = False
                    tbTelDatenlieferant2.BackColor = Color.White
                End If

            End If
        Catch ex As Exception
            MsgBox("Fehler beim Öffnen der Personen. " + ex.Message, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the first data supplier, for the third supplier's fields.
    ''' </summary>
    Private Sub cmdDatenlieferant3_Click(sender As Object, e As EventArgs) Handles cmdDatenlieferant3.Click
        Try

            Dim Vorauswahl As String = ""
            If Not (IsDBNull(tbDatenlieferant3.Tag)) AndAlso Not (tbDatenlieferant3.Tag Is Nothing) Then
                Vorauswahl = tbDatenlieferant3.Tag.ToString & ";"
            End If
            Dim hp As New PersonSelector(Vorauswahl, 1, Me.m_datasource, PersonSelector.FormContent.Full, PersonSelector.FormInitialState.List, PersonSelector.ExternalActions.TelVz2, Nothing)
            If hp.ShowSelector(Me) = DialogResult.OK Then

                tbDatenlieferant3.Tag = hp.PNRs.ToString.Replace(";", "")
                tbDatenlieferant3.Text = hp.Names

                If hp.PNRs <> String.Empty Then
                    tbTelDatenlieferant3.Text = FZaehlerEdit.LadenTelNr(m_datasource, hp.PNRs.ToString.Replace(";", ""))
                Else
                    tbTelDatenlieferant3.Text = ""
                End If

                If hp.PNRs.ToString.Replace(";", "") = String.Empty Then
                    tbDatenlieferant3.BackColor = Color.White
                    tbTelDatenlieferant3.BackColor = Color.White
                    tbDatenlieferant3.ReadOnly = False
                    tbTelDatenlieferant3.ReadOnly = False
                Else
                    tbDatenlieferant3.BackColor = Color.Khaki
                    tbTelDatenlieferant3.BackColor = Color.Khaki
                    tbDatenlieferant3.ReadOnly = True
                    tbTelDatenlieferant3.ReadOnly = True
                End If

                If tbTelDatenlieferant3.Text = String.Empty Then
                    tbTelDatenlieferant3.ReadOnly = False
                    tbTelDatenlieferant3.BackColor = Color.White
                End If

            End If
        Catch ex As Exception
            MsgBox("Fehler beim Öffnen der Personen. " + ex.Message, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub cmdHGTZuw_Click(sender As Object, e As EventArgs) Handles cmdHGTZuw.Click
        Try
            ' The Using block disposes the assignment dialog; only an OK result changes the
            ' selection, to the value returned in pHGTOrt.
            Using frmHGT As New FHGTOrtZuw(m_datasource)
            frmHGT.StartPosition = FormStartPosition.CenterParent
            frmHGT.ShowDialog()
            If frmHGT.DialogResult = Windows.Forms.DialogResult.OK Then
                cbHgt.SelectedValue = frmHGT.pHGTOrt
            End If
            End Using
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FAddEbbPool), "Fehler beim Zuweisen " & ex.Message, ex)
        End Try
    End Sub

End Class
