' Loads the master-data grid of this user control for whichever mode m_mode selects. LoadDG builds
' one SQL query per mode, runs it through m_datasource into m_dt, binds it to dgStamm, shows the
' row count and reapplies the text filter. It then restores the last selected row and the scroll
' position. Some modes also rebind cbGruppe and cbAdresse to lookup tables whose first row is a
' "Bitte wählen" placeholder, which the filters treat as "no filter". The other routines fill the
' filter combos for the price and heating-degree-day views, scroll to a matching row, and define
' the EBB grid columns.
Option Explicit On
Imports TORTERIO.RKVView.CommonUIControls
Imports System.Data


Partial Public Class ucStammdaten
	Inherits System.Windows.Forms.UserControl

	#Region "Variablen"
	#End Region

	#Region "Laden"

	''' <summary>
	''' Doubles every single quote so a value can sit inside a '...' SQL literal, e.g. O'Neil
	''' becomes O''Neil. Convert.ToString turns Nothing into an empty string, so a missing combo
	''' value yields an empty literal rather than an exception.
	''' </summary>
	Private Shared Function SqlText(value As Object) As String
		Return Convert.ToString(value).Replace("'", "''")
	End Function

	''' <summary>
	''' Builds exactly one query from m_mode and the current filter combos, then refreshes dgStamm
	''' from it. The combo text and values must already be populated by the LoadCombos routines, or
	''' by an earlier run of this method, for the filtered modes to give sensible results.
	''' </summary>
	Friend Sub LoadDG()
		'nach grpid pflegen
		Try
			' An empty string means "no query". That happens for an unmatched mode or for the unit
			' assignment without a selected group. In that case the grid is left as it was, and
			' only the scroll restore below runs.
			Dim sql As String = ""
			If m_mode = ModeEnum.EBB Then
				' EBB types and EBB groups share one table. Type rows have typgruppe different
				' from typbezeichnung, while group rows have the two equal. In both branches cnt
				' counts the t_em_ebb entries of each type id.
				If m_StammdatenLaden = StammdatenLaden.ebb Then
					sql = "select distinct typgruppe,t_em_ebbtyp.typ_id,typbezeichnung,typkommentar, (select count(ebb_id) from t_em_ebb where t_em_ebbtyp.typ_id= t_em_ebb.typ_id ) as cnt "
					sql &= " from t_em_ebbtyp left join t_em_ebb on  t_em_ebbtyp.typ_id= t_em_ebb.typ_id where typgruppe <> typbezeichnung order by typgruppe,typbezeichnung"
				Else
					' cnttyp starts as the placeholder -1. After loading, the per-row loop further
					' down writes the real type count into colCntTyp.
					sql = "select distinct a.typgruppe,a.typ_id,a.typbezeichnung,a.typkommentar, (select count(ebb_id) from t_em_ebb where a.typ_id= t_em_ebb.typ_id ) as cnt,-1 as cnttyp "
					sql &= " from t_em_ebbtyp a left join t_em_ebb on  a.typ_id= t_em_ebb.typ_id  where typgruppe = typbezeichnung order by typgruppe,typbezeichnung "
				End If
			ElseIf m_mode = ModeEnum.Bezug Then
				sql = "SELECT distinct T_EM_BEZGR.bezgr_id,T_EM_BEZGR.bezgr, bezgrname," & vbNewLine
				sql &= " (SELECT count(bezgr_id) FROM T_EM_ZUW_BEZGR_EBB where T_EM_BEZGR.bezgr_id = T_EM_ZUW_BEZGR_EBB.bezgr_id) as cnt, 'Dokumente' as Dokumente	" & vbNewLine
				sql &= " FROM T_EM_BEZGR ORDER BY T_EM_BEZGR.BEZGR " & vbNewLine
			ElseIf m_mode = ModeEnum.Energietraeger Then
				sql = "SELECT distinct [name],kurzbez,t_em_energie.einheit,t_em_energie.ent_id,t_em_energie.gruppe,(SELECT count(energietraeger) FROM T_EM_ZAEHLER where T_EM_ZAEHLER.energietraeger =t_em_energie.ent_id) as cnt,'Dokumente' as Dokumente	" & vbNewLine
				sql &= " FROM T_EM_ENERGIE left join T_EM_ZAEHLER on T_EM_ENERGIE.ent_id = T_EM_ZAEHLER.energietraeger ORDER BY t_em_energie.gruppe, [name]"
			ElseIf m_mode = ModeEnum.EnergietraegerGruppen Then
				sql = "select *, (select count(id) from t_em_energie_gruppe where t_em_energie_gruppe.gid = t_em_energie_gruppe_def.id) as cnt,'Hinzufügen' as hinzu from t_em_energie_gruppe_def"
			ElseIf m_mode = ModeEnum.EnergietraegerGruppenZuweisung Then
				' The gid condition sits inside the LEFT JOIN rather than in a WHERE clause. As a
				' result every energy carrier is listed, and gid is null for carriers not assigned
				' to the group selected in cbGruppe.
				sql = "SELECT [name],gid, kbez as kbez2,t_em_energie.ent_id	FROM T_EM_ENERGIE  left join t_em_energie_gruppe on t_em_energie.ent_id = t_em_energie_gruppe.ent_id and t_em_energie_gruppe.gid =" & cbGruppe.SelectedValue & " ORDER BY  [name]"
			ElseIf m_mode = ModeEnum.EnergietraegerEinheiten Then
				sql = "select *, (select count(id) from t_em_energie_einheiten where t_em_energie_einheiten.eid = t_em_energie_einheiten_def.id) as cnt,'' as hinzu from t_em_energie_einheiten_def"
			ElseIf m_mode = ModeEnum.EnergietraegerEinheitenZuweisung Then
				' Only builds the unit-assignment query once a unit group is chosen. Otherwise sql
				' stays empty and the grid is not refreshed.
				If cbGruppe.SelectedValue <> Nothing Then
					sql = "SELECT [name],eid, t_em_energie_einheiten.einheit as einheit2,t_em_energie.ent_id,faktor,id,t_em_energie.einheit as Einheitengrundwert,heizwert,eh as eh_land, hzw as hzw_land,eh_oest,hzw_oest, eh_sons, hzw_sons FROM T_EM_ENERGIE left join t_em_energie_einheiten on t_em_energie.ent_id = t_em_energie_einheiten.ent_id and t_em_energie_einheiten.eid =" & cbGruppe.SelectedValue & " ORDER BY  [name]"
				End If
			ElseIf m_mode = ModeEnum.EnergietraegerEmission Then
				sql = "select *, (select count(id) from t_em_emission where t_em_emission.em_id = t_em_emission_def.id) as cnt from t_em_emission_def "
			ElseIf m_mode = ModeEnum.EnergietraegerEmissionZuweisung Then
				' The year comes from cbAdresse.Text and the emission definition from cbGruppe,
				' both applied inside the join so that every carrier still appears. count2 counts
				' supplier-specific emission rows for that year, limited to suppliers whose meters
				' use the carrier.
				sql = "SELECT T_EM_ENERGIE.[name],em_id, t_em_emission.faktor as faktor,t_em_energie.ent_id,t_em_emission.id,t_em_emission_def.name as name2," & vbNewLine
				sql &= " (select count(id) from T_EM_EMISSION_VERSORGER where T_EM_EMISSION_VERSORGER.ent_id = t_em_energie.ent_id and T_EM_EMISSION_VERSORGER.versorger_id in (select distinct zae.versorger_id from t_em_zaehler zae where zae.energietraeger = t_em_energie.ent_id and t_em_emission_versorger.jahr='" & SqlText(cbAdresse.Text) & "')) as count2 " & vbNewLine
				sql &= " FROM T_EM_ENERGIE left join t_em_emission on t_em_energie.ent_id = t_em_emission.ent_id and t_em_emission.jahr ='" & SqlText(cbAdresse.Text) & "'" & vbNewLine
				sql &= " and em_id = " & cbGruppe.SelectedValue & " left join t_em_emission_def on t_em_emission.em_id = t_em_emission_def.id   ORDER BY  T_EM_ENERGIE.name"
			ElseIf m_mode = ModeEnum.Heizgradtage Then
				' len(jahr) > 0 drops rows without a year and gives the optional filters below a
				' WHERE clause to extend with " and".
				sql = "SELECT * FROM T_EM_HGT where len(jahr) >0 "
				If cbAdresse.SelectedValue IsNot Nothing Then
					' The "Bitte wählen" placeholder row means no address filter. The same rule
					' applies to the year filter below.
					If cbAdresse.SelectedValue.ToString <> "Bitte wählen" Then
						sql &= " and adrhg='" & SqlText(cbAdresse.SelectedValue.ToString) & "'"
					End If
				End If
				If cbGruppe.SelectedValue IsNot Nothing Then
					If cbGruppe.SelectedValue.ToString <> "Bitte wählen" Then
						sql &= " and jahr='" & SqlText(cbGruppe.SelectedValue.ToString) & "'"
					End If
				End If
				sql &= " ORDER BY ADRHG,JAHR"
			ElseIf m_mode = ModeEnum.Versorger Then
				' Joins address, town and postcode with commas, skipping empty parts and a
				' postcode of 0. For example, adresse 'Hauptstr 1', an empty ort and plz 12345
				' give 'Hauptstr 1,12345'.
				sql = " SELECT distinct branche, [name] as versorgername,t_em_versorger.kunden_nr,t_em_versorger.versorger_id,case when  len(adresse) = 0 then '' else adresse + ',' end + case when len(ort) = 0 then '' else ort + ','  end + case when plz = 0 then '' else convert(varchar,plz) end as adresse  , (SELECT count(versorger_id) FROM T_EM_ZAEHLER where T_EM_ZAEHLER.versorger_id=T_EM_VERSORGER.versorger_id) as cnt	," & vbNewLine
				sql &= "(select count(artikel_id) from t_em_artikel_text where t_em_artikel_text.versorger_id = t_em_versorger.versorger_id) as cntArtikel,'Dokumente' as Dokumente" & vbNewLine
				sql &= "	FROM T_EM_VERSORGER left join t_em_zaehler on T_EM_VERSORGER.versorger_id = t_em_zaehler.versorger_id order by name	" & vbNewLine

			ElseIf m_mode = ModeEnum.Vertraege Then
				sql = " SELECT distinct T_EM_VERTRAG.VERTRAGS_ID,VERT_NAME,T_EM_VERSORGER.VERSORGER_ID,T_EM_VERTRAG.VERSORGER_ID,NAME,VERTRAGS_NR ,(SELECT count(vertrags_id) FROM T_EM_ZAEHLER where T_EM_ZAEHLER.vertrags_id=T_EM_VERTRAG.vertrags_id) as cnt	FROM T_EM_VERTRAG "
				sql &= " left join T_EM_VERSORGER  on T_EM_VERTRAG.VERSORGER_ID=T_EM_VERSORGER.VERSORGER_ID left join t_em_zaehler on t_em_vertrag.vertrags_id = t_em_zaehler.vertrags_id where vert_name is not null ORDER BY NAME,VERT_NAME	"

				' Contracts mode rebinds cbGruppe to all suppliers. The placeholder row is put at
				' index 0 with value -1.
				Dim sqlversorger As String
				sqlversorger = "select versorger_id,name as versorgername from t_em_versorger"
				Dim dtversorger As DataTable = m_datasource.RunQuery(sqlversorger)
				Dim drversorger As DataRow = dtversorger.NewRow()
				drversorger("versorger_id") = "-1"
				drversorger("versorgername") = "Bitte wählen"
				dtversorger.Rows.InsertAt(drversorger, 0)
				Me.cbGruppe.DataSource = dtversorger
				Me.cbGruppe.ValueMember = "versorger_id"
				Me.cbGruppe.DisplayMember = "versorgername"
			ElseIf m_mode = ModeEnum.TarifArikel Then
				sql = "SELECT distinct T_EM_Artikel.artikel_id,kurzname,name,gruppe,mengeneinheit,bereich," & vbNewLine
				sql &= "(SELECT count(tarif_id) FROM T_EM_TARIF_ARTIKEL where artikel_id= t_em_artikel.artikel_id) as cnt," & vbNewLine
				sql &= " ( SELECT count(tarif_id) FROM T_EM_VERBRAUCH_DETAIL where artikel_id=t_em_artikel.artikel_id) as cnt2,'Dokumente' as Dokumente " & vbNewLine
				' m_grpid is appended as a bare number, so the group column is compared
				' numerically.
				sql &= " FROM T_EM_Artikel where GRUPPE =" & m_grpid & vbNewLine
				' The value "-1" in the area filter combo stands for "all areas", so no condition
				' is added.
				If cmbBereichsFilter.SelectedValue <> "-1" Then
					sql &= "and Bereich='" & SqlText(cmbBereichsFilter.SelectedValue) & "'" & vbNewLine
				End If
				sql &= " order by kurzname"
			ElseIf m_mode = ModeEnum.TarifeModelle Then
				sql = "SELECT T_EM_TARIF.tarif_id,gruppe,bezeichnung,mengeneinheit ,bereich,tarifabkuerz,convert(nvarchar,chdat,104) as chdat,ixuser.Name as ident," & vbNewLine
				sql &= "(SELECT count(tarif_id) FROM T_EM_ZAEHLER where tarif_id=t_em_tarif.tarif_id) as cnt ," & vbNewLine
				sql &= "( SELECT count(tarif_id)  FROM T_EM_VERBRAUCH where tarif_id=t_em_tarif.tarif_id) as cnt2," & vbNewLine
				sql &= "(SELECT count(tarif_id) FROM T_EM_TARIF_artikel where t_em_tarif_artikel.tarif_id = t_em_tarif.tarif_id) as zugewiesen " & vbNewLine
				sql &= ",'Dokumente' as Dokumente" & vbNewLine
				sql &= " FROM T_EM_TARIF " & vbNewLine
				sql &= "left join ixuser on t_em_tarif.chuid=ixuser.id" & vbNewLine
				sql &= "WHERE GRUPPE = " & m_grpid & vbNewLine
				If cmbBereichsFilter.SelectedValue <> "-1" Then
					sql &= "and bereich='" & SqlText(cmbBereichsFilter.SelectedValue) & "'"
				End If
				sql &= " order by tarifabkuerz"

			ElseIf m_mode = ModeEnum.ArtikelPreise Then
				' RIGHT JOIN from articles keeps every price row, even one whose article is
				' missing. Supplier, tariff and meter are attached by LEFT JOIN, so their columns
				' may be null.
				sql = " SELECT T_EM_TARIF_PREISE.PREIS_ID, T_EM_TARIF_PREISE.GRUPPE,t_em_versorger.name as lieferant, T_EM_TARIF_PREISE.ARTIKEL_ID, T_EM_ARTIKEL.KURZNAME, T_EM_ARTIKEL.NAME as artikelname, T_EM_TARIF_PREISE.VERSORGER_ID, T_EM_VERSORGER.KUNDEN_NR,T_EM_TARIF_PREISE.TARIF_ID, T_EM_TARIF.TARIFABKUERZ, T_EM_TARIF.BEZEICHNUNG, T_EM_TARIF_PREISE.ZAEHLER_ID, T_EM_ZAEHLER.ZAEHLER_NR, T_EM_ZAEHLER.ZAEHLER_NAME, T_EM_TARIF_PREISE.ZEIT_VON, T_EM_TARIF_PREISE.PREIS, T_EM_ARTIKEL.MENGENEINHEIT, T_EM_TARIF_PREISE.ZEIT_BIS,  T_EM_TARIF_PREISE.datum_erfassung " & vbNewLine
				sql &= ",t_em_artikel.bereich as BereichArtikel,t_em_tarif.bereich as BereichTarif " & vbNewLine
				sql &= "	FROM T_EM_ARTIKEL " & vbNewLine
				sql &= "RIGHT JOIN T_EM_TARIF_PREISE ON T_EM_ARTIKEL.ARTIKEL_ID = T_EM_TARIF_PREISE.ARTIKEL_ID 	" & vbNewLine
				sql &= "LEFT JOIN T_EM_VERSORGER ON T_EM_TARIF_PREISE.VERSORGER_ID = T_EM_VERSORGER.VERSORGER_ID " & vbNewLine
				sql &= "LEFT JOIN T_EM_TARIF ON T_EM_TARIF_PREISE.TARIF_ID = T_EM_TARIF.TARIF_ID " & vbNewLine
				sql &= "LEFT JOIN T_EM_ZAEHLER ON T_EM_TARIF_PREISE.ZAEHLER_ID = T_EM_ZAEHLER.ZAEHLER_ID " & vbNewLine
				sql &= " WHERE T_EM_TARIF_PREISE.GRUPPE =" & m_grpid & " " & vbNewLine
				' The three name filters compare the combos' display text and are skipped while a
				' combo still shows the placeholder row.
				If cbAdresse.Text <> "Bitte wählen" Then
					sql &= " and kurzname='" & SqlText(cbAdresse.Text) & "'" & vbNewLine
				End If
				If cbGruppe.Text <> "Bitte wählen" Then
					sql &= " and t_em_versorger.name='" & SqlText(cbGruppe.Text) & "'" & vbNewLine
				End If
				If cbTarif.Text <> "Bitte wählen" Then
					sql &= " and  T_EM_TARIF.TARIFABKUERZ='" & SqlText(cbTarif.Text) & "'" & vbNewLine
				End If
				' Keeps only prices that are open-ended or end after today. Today is formatted as
				' yyyyMMdd followed by "0000" and compared to ZEIT_BIS as text, so both must use
				' the same digit layout.
				If chkGueltigeAnzeigen.Checked = True Then
					sql &= "and (LEN(zeit_bis) = 0 or ZEIT_BIS > '" & Now.ToString("yyyyMMdd") & "0000'  )" & vbNewLine
				End If
				' For a chosen year Y, keeps prices that start in or before Y and either end in Y
				' or have no end. The value -1 means no year filter.
				If cmbJahr.SelectedValue IsNot Nothing Then
					If cmbJahr.SelectedValue <> -1 Then
						sql &= "and (LEFT(zeit_von,4) <= '" & SqlText(cmbJahr.SelectedValue) & "' and (LEFT(zeit_bis,4) = '" & SqlText(cmbJahr.SelectedValue) & "' or len(zeit_bis) = 0))" & vbNewLine
					End If
				End If
				' Article area and tariff area are filtered independently, each with its own combo
				' and its own "-1" for "all".
				If cmbBereichsFilter.SelectedValue <> "-1" Then
					sql &= "and t_em_artikel.bereich='" & SqlText(cmbBereichsFilter.SelectedValue) & "'"
				End If
				If cmbBereichsFilterTarif.SelectedValue <> "-1" Then
					sql &= "and t_em_tarif.bereich='" & SqlText(cmbBereichsFilterTarif.SelectedValue) & "'"
				End If

				sql &= " order by kurzname"

			ElseIf m_mode = ModeEnum.BearbeiterZaehler Then
				sql = "select * from t_em_bearbeiter order by bearbeiter_text"
			ElseIf m_mode = ModeEnum.Liegenschaft2Ebb Then
				' Lists property-to-EBB assignments whose EBB still exists, with a null EBB name
				' shown as ''. wirtschaftskoerper comes from a LEFT JOIN and may be null.
				sql = "select a.id,a.lieg_id,a.obj_id,case when b.bezeichnung IS null  then '' else b.bezeichnung end as bezeichnung,a.ebb_id,t_liegenschaft.wirtschaftskoerper" & vbNewLine
				sql &= " from t_em_ebb_rkv a inner join t_em_ebb b on a.ebb_id = b.ebb_id left join t_liegenschaft on t_liegenschaft.liegid = a.lieg_id " & vbNewLine
				sql &= " where a.ebb_id <>0   and a.EBB_ID in (select EBB_ID from T_EM_EBB) order by lieg_id"

				' Rebinds cbGruppe to EBB entries with a non-empty name. The placeholder row has
				' ebb_id -1, and ValueMember and DisplayMember are set before DataSource.
				Dim sqlLeistungen As String = "select ebb_id as ebb_id , bezeichnung from t_em_ebb where len(bezeichnung) > 0 order by bezeichnung  "
				Dim dtLeistungen As DataTable = m_datasource.RunQuery(sqlLeistungen)
				Dim drLeistungen As DataRow = dtLeistungen.NewRow()
				drLeistungen("ebb_id") = "-1"
				drLeistungen("bezeichnung") = "Bitte wählen"
				dtLeistungen.Rows.InsertAt(drLeistungen, 0)
				cbGruppe.ValueMember = "ebb_id"
				cbGruppe.DisplayMember = "bezeichnung"
				cbGruppe.DataSource = dtLeistungen

				' Builds the display text as "wirtschaftskoerper, liegid" and rebinds cbAdresse
				' with a placeholder row whose liegid is -1.
				Dim sqlLiegenschaft As String = "select wirtschaftskoerper + ', ' + liegid as standort,liegid from t_liegenschaft order by wirtschaftskoerper "
				Dim dtLiegenschaft As DataTable = m_datasource.RunQuery(sqlLiegenschaft)
				Dim drLiegenschaft As DataRow = dtLiegenschaft.NewRow()
				drLiegenschaft("liegid") = "-1"
				drLiegenschaft("standort") = "Bitte wählen"
				dtLiegenschaft.Rows.InsertAt(drLiegenschaft, 0)
				cbAdresse.ValueMember = "liegid"
				cbAdresse.DisplayMember = "standort"
				cbAdresse.DataSource = dtLiegenschaft
			ElseIf m_mode = ModeEnum.EBBID_LIEG_Pruefung Then
				' Finds EBB entries that have no row in T_EM_EBB_RKV. The left join plus "is null"
				' keeps exactly the unmatched ones, and liegid_neu is returned as an empty column.
				sql = "select t_em_ebb.ebb_id,liegid,bezeichnung,T_EM_EBB_RKV.EBB_ID,'' as liegid_neu from  t_em_ebb left join T_EM_EBB_RKV on T_EM_EBB.EBB_ID = T_EM_EBB_RKV.EBB_ID where T_EM_EBB_RKV.EBB_ID is null"
			End If

			If sql.Length > 0 Then
				m_dt = m_datasource.RunQuery(sql)

				TORTERIO.RKVView.CommonUIControls.Tools.DataGridViewServiceProvider.Fill(Me.dgStamm, m_dt)

				' The count is taken from m_dt, so it reflects every row the query returned,
				' independent of the text in txtFilter.
				lbFilter.Text = "Anzahl: " + m_dt.Rows.Count.ToString
				FillList(txtFilter.Text)

				' Issues one extra query per row to count the types of that row's group. Grid row
				' i is read as matching m_dt row i, so this relies on dgStamm keeping the query's
				' row order and count.
				If m_mode = ModeEnum.EBB Then
					For i = 0 To m_dt.Rows.Count - 1
						Dim dg = dgStamm.Rows(i)
						Dim sql2 As String = "select count(typ_id) as cnt from t_em_ebbtyp where typgruppe = '" & SqlText(dg.Cells("colGruppe").Value) & "' and typbezeichnung <> typgruppe"
						Dim dr As DataRow = m_datasource.RunQuery(sql2).Rows(0)
						dgStamm.Rows(i).Cells("colCntTyp").Value = dr("cnt").ToString
					Next
				End If

				' m_LastSelected_ID of -1 means nothing to restore. Otherwise only the first row
				' whose colID equals it is selected.
				If m_LastSelected_ID <> -1 Then
					For Each row As DataGridViewRow In dgStamm.Rows
						If row.Cells("colID").Value = m_LastSelected_ID Then
							row.Selected = True
							Exit For
						End If
					Next
				End If

			End If
			' Restores the remembered scroll position, and does so even when no query ran.
			If m_FirstVisibleRowIndex > 0 Then
				dgStamm.FirstDisplayedScrollingRowIndex = m_FirstVisibleRowIndex
			End If

		Catch ex As Exception

		End Try
	End Sub

	''' <summary>
	''' Fills the three price filters with the distinct article short names, supplier names and
	''' tariff abbreviations used by prices of group m_grpid. Each list gets "Bitte wählen" at index
	''' 0, which LoadDG reads as "no filter". Empty supplier names and tariff abbreviations are
	''' excluded.
	''' </summary>
	Private Sub LoadCombosArtikelPreise()
		Try
			Dim sstr As String = "select distinct kurzname from t_em_artikel RIGHT JOIN T_EM_TARIF_PREISE ON T_EM_ARTIKEL.ARTIKEL_ID = T_EM_TARIF_PREISE.ARTIKEL_ID where T_EM_TARIF_PREISE.GRUPPE =" & m_grpid & " order by kurzname "
			Me.cbAdresse.ValueMember = "kurzname"
			Dim xdt As DataTable = m_datasource.RunQuery(sstr)
			Dim xdr As DataRow = xdt.NewRow
			xdr.Item("kurzname") = "Bitte wählen"
			xdt.Rows.InsertAt(xdr, 0)
			Me.cbAdresse.DataSource = xdt

			sstr = "select distinct t_em_versorger.name from T_EM_ARTIKEL RIGHT JOIN T_EM_TARIF_PREISE ON T_EM_ARTIKEL.ARTIKEL_ID = T_EM_TARIF_PREISE.ARTIKEL_ID LEFT JOIN T_EM_VERSORGER ON T_EM_TARIF_PREISE.VERSORGER_ID = T_EM_VERSORGER.VERSORGER_ID WHERE T_EM_TARIF_PREISE.GRUPPE =" & m_grpid & " and len(t_em_versorger.name) > 0 order by t_em_versorger.name"
			Dim xdt1 As DataTable = m_datasource.RunQuery(sstr)
			Dim xdr1 As DataRow = xdt1.NewRow
			xdr1.Item("name") = "Bitte wählen"
			xdt1.Rows.InsertAt(xdr1, 0)
			Me.cbGruppe.DisplayMember = "name"
			Me.cbGruppe.DataSource = xdt1

			sstr = "select distinct T_EM_TARIF.TARIFABKUERZ from t_em_artikel RIGHT JOIN T_EM_TARIF_PREISE ON T_EM_ARTIKEL.ARTIKEL_ID = T_EM_TARIF_PREISE.ARTIKEL_ID 	" &
				"LEFT JOIN T_EM_TARIF ON T_EM_TARIF_PREISE.TARIF_ID = T_EM_TARIF.TARIF_ID WHERE T_EM_TARIF_PREISE.GRUPPE =" & m_grpid & " and len(TARIFABKUERZ) > 0 order by TARIFABKUERZ"
			Dim xdt2 As DataTable = m_datasource.RunQuery(sstr)
			Dim xdr2 As DataRow = xdt2.NewRow
			xdr2.Item("TARIFABKUERZ") = "Bitte wählen"
			xdt2.Rows.InsertAt(xdr2, 0)
			Me.cbTarif.DisplayMember = "tarifabkuerz"
			Me.cbTarif.DataSource = xdt2

		Catch ex As Exception
			MsgBox("Fehler beim laden" & ex.Message, MsgBoxStyle.Information)
		End Try
	End Sub

	Private Sub LoadCombosHeizgradtage()
		Try

			' jahr is converted to nvarchar so that the placeholder text "Bitte wählen" can be
			' stored in the same column as the years.
			Dim sql As String = "select distinct convert(nvarchar,jahr)  as jahr from t_em_hgt order by jahr"
			Me.cbGruppe.ValueMember = "jahr"

			Dim dt As DataTable = m_datasource.RunQuery(sql)
			Dim dr As DataRow = dt.NewRow
			dr.Item("jahr") = "Bitte wählen"
			dt.Rows.InsertAt(dr, 0)
			Me.cbGruppe.DataSource = dt

		Catch ex As Exception
			MsgBox("Fehler beim befüllen der Jahrescombo. " & ex.Message, MsgBoxStyle.Information)
		End Try
	End Sub

	''' <summary>
	''' Selects the first row whose column value matches Search with the VB Like operator, comparing
	''' both sides in lower case, and scrolls it roughly to mid-screen.
	''' </summary>
	Private Sub GoToEintrag(Spaltenname As String, Search As String, dgv As DataGridView)
		Try
			For Each dgr As DataGridViewRow In dgv.Rows
				If dgr.Cells(Spaltenname).Value.ToString.ToLower Like Search.ToLower Then
					' DisplayedRowCount(True) includes a partly visible row, and the Double result
					' is rounded on assignment. For example, index 50 with 20 displayed rows gives
					' 40. Index 5 with 21 rows gives -5.5, which rounds to -6 and is then clamped
					' to 0.
					Dim currentPage As Integer = dgr.Index - (dgv.DisplayedRowCount(True) / 2)
					If currentPage < 0 Then currentPage = 0
					dgv.FirstDisplayedScrollingRowIndex = currentPage
					dgr.Selected = True
					Exit For
				End If
			Next
		Catch ex As Exception
			MsgBox("Fehler beim Springen zum angelegten Eintrag" & ex.Message, MsgBoxStyle.Critical)
		End Try
	End Sub

#End Region

#Region "Spalten"

	''' <summary>
	''' Adds the group, name and comment columns for the EBB grid and binds colID to typ_ID, which
	''' the selection restore in LoadDG compares against. In ebbtypen mode the name column is
	''' hidden; otherwise the group column is read-only. The delete column and a fill-mode spacer
	''' column come last.
	''' </summary>
	Private Sub ColumnsEBB()
		AddTextboxColumnToDG(dgStamm, "colGruppe", "Gruppe", "typgruppe", 50, 250, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)
		AddTextboxColumnToDG(dgStamm, "colBez", "Bezeichnung", "typbezeichnung", 50, 360, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)
		AddTextboxColumnToDG(dgStamm, "colKommentar", "Kommentar", "typkommentar", 255, 180, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)
		dgStamm.Columns("colID").DataPropertyName = "typ_ID"
		If m_StammdatenLaden = StammdatenLaden.ebbtypen Then
			dgStamm.Columns("colBez").Visible = False
		Else
			dgStamm.Columns("colGruppe").ReadOnly = True
		End If
		dgAddDeleteColumn(dgStamm)
		AddTextboxColumnToDG(dgStamm, "ColFill", "", "", 10, 10, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft)
	End Sub


#End Region

End Class
