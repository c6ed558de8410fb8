' Static data-access helpers, mostly for the T_EM_ tables of the energy module. Each method either
' builds a SQL string from its arguments and runs it on the passed TORTERIODataSource through
' RunQuery or ExcecuteNonQuery, or fills an InsertUpateManager with column values and where keys
' and then calls PerformInsert or PerformUpdate. No state is kept between calls, and the caller
' supplies the data source every time. Read methods log failures through LogHandler.ShowError and
' hand back Nothing. The price, article and summation writes show a message box, while the measure
' writes log, and all of these return False on failure. Several filters treat 0, a flag or a
' sentinel text as "no restriction".
Imports TORTERIO
Imports TORTERIO.XMLStructure
Imports TORTERIO.BLL
Imports System.Runtime.InteropServices

''' <summary>
''' All members are Shared and receive the data source as a parameter, so no instance or field state
''' takes part in any call.
''' </summary>
Public Class Dblayer

    ''' <summary>
    ''' The t_em_lookup type is chosen by Mode: TarifArikel reads 'Bereich' and TarifeModelle reads
    ''' 'BereichTarif', each returning long/short pairs. With any other Mode, Sql stays empty and
    ''' that empty string goes to RunQuery unchanged.
    ''' </summary>
    Public Shared Function GetLookupwerte(ByVal ds As TORTERIODataSource, Mode As ModeEnum) As DataTable
        Try
            Dim Sql As String = ""
            If Mode = ModeEnum.TarifArikel Then
                Sql = "select long, short from t_em_lookup where type='Bereich'"
            ElseIf Mode = ModeEnum.TarifeModelle Then
                Sql = "select long, short from t_em_lookup where type='BereichTarif'"
            End If
            Return ds.RunQuery(Sql)
        Catch ex As Exception
            LogHandler.ShowError(GetType(Dblayer), "Fehler beim Auslesen der Artikel zu einem Tarif " & ex.Message, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns every T_EM_TARIF_ARTIKEL row of the tariff with all its columns, plus the article
    ''' name as artikelname, ordered by POSNR. The left join keeps tariff rows whose ARTIKEL_ID has
    ''' no article, and artikelname is then NULL.
    ''' </summary>
    Public Shared Function GetArtikelByTarifID(ByVal ds As TORTERIODataSource, TarifID As Integer) As DataTable
        Try
            Dim Sql As String = ""

            ' Each fragment ends with vbNewLine so that consecutive clauses stay separated once
            ' concatenated.
            Sql += "select TarArt.*,art.NAME as artikelname" & vbNewLine
            Sql += "from T_EM_TARIF_ARTIKEL TarArt" & vbNewLine
            Sql += "left join T_EM_ARTIKEL art on TarArt.ARTIKEL_ID = art.ARTIKEL_ID" & vbNewLine
            Sql += "where TARIF_ID=" & TarifID & vbNewLine
            Sql += "order by POSNR" & vbNewLine

            Return ds.RunQuery(Sql)
        Catch ex As Exception
            LogHandler.ShowError(GetType(Dblayer), "Fehler beim Auslesen der Artikel zu einem Tarif " & ex.Message, ex)
            Return Nothing
        End Try
    End Function

    Public Shared Function GetTarifByTarifgruppe(ByVal ds As TORTERIODataSource, TarifGrp As Integer) As DataTable
        Try
            ' Adds a computed tarifname next to all tariff columns, joined with ' - '; for
            ' example, TARIFABKUERZ 'T1' and BEZEICHNUNG 'Basis' give 'T1 - Basis'.
            Dim Sql As String = "select *,TARIFABKUERZ + ' - ' + BEZEICHNUNG as tarifname from t_em_tarif where gruppe=" & TarifGrp
            Sql += "order by tarifabkuerz" & vbNewLine

            Return ds.RunQuery(Sql)
        Catch ex As Exception
            LogHandler.ShowError(GetType(Dblayer), "Fehler beim Auslesen der Tarife " & ex.Message, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Writes one T_EM_TARIF_PREISE row. Both modes set the same data columns. StatusEnum.neu
    ''' inserts and also sets gruppe from GrpID. StatusEnum.edit updates the row whose preis_ID
    ''' equals PreisID and leaves gruppe as stored. PreisID is unused on insert and GrpID on update.
    ''' For any other Status nothing is written and True is still returned.
    ''' </summary>
    Public Shared Function InsertUpdateIntoTarifPreise(ByVal ds As TORTERIODataSource, Status As StatusEnum, GrpID As Integer, ArtikelID As Integer, LieferantID As Integer, TarifID As Integer, ZaehlerID As Integer,
                              DatumVon As String, DatumBis As String, Preis As Double, PreisID As Integer, Preisfaktor As Double) As Boolean
        Try
            Dim mng As New InsertUpateManager(ds, "T_EM_TARIF_PREISE")
            mng.AddDataParameter("artikel_id", ArtikelID)
            mng.AddDataParameter("versorger_id", LieferantID)
            mng.AddDataParameter("tarif_id", TarifID)
            mng.AddDataParameter("zaehler_id", ZaehlerID)
            mng.AddDataParameter("zeit_von", DatumVon)
            mng.AddDataParameter("zeit_bis", DatumBis)
            ' Preis is turned into text with the current culture and each comma is replaced by a
            ' dot, so 12,5 under a German culture is passed as "12.5".
            mng.AddDataParameter("preis", Replace(Preis, ",", "."))
            ' uid and datum_erfassung record the current user and the moment of this call, on
            ' inserts and updates alike.
            mng.AddDataParameter("uid", DRARALIOSecurityProvider.CurrentUser.ID)
            mng.AddDataParameter("datum_erfassung", Now)
            mng.AddDataParameter("preisfaktor", Preisfaktor)
            If Status = StatusEnum.neu Then
                mng.AddDataParameter("gruppe", GrpID)
                mng.PerformInsert()
            ElseIf Status = StatusEnum.edit Then
                mng.AddWhereParameter("preis_ID", PreisID)
                mng.PerformUpdate()
            End If

            Return True
        Catch ex As Exception
            MsgBox("Fehler beim Einfügen eines Preises " & ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Overwrites the listed columns of the T_EM_Artikel row whose artikel_id equals ArtikelID.
    ''' There is no insert path. On failure a critical message box appears and False is returned.
    ''' </summary>
    Public Shared Function UpdateArtikel(ByVal ds As TORTERIODataSource, Bezeichnung As String, Kurzcode As String, Anmerkung As String, mengeneinheit As String, me_vergleich As String, MWST As String, Art As String, Artugru As String, Wiso As String, faktor As Double, ArtikelID As Integer, Bereich As String) As Boolean
        Try
            Dim mng As New InsertUpateManager(ds, "T_EM_Artikel")
            mng.AddDataParameter("name", Bezeichnung)
            mng.AddDataParameter("kurzname", Kurzcode)
            mng.AddDataParameter("anmerkung", Anmerkung)
            mng.AddDataParameter("mengeneinheit", mengeneinheit)
            mng.AddDataParameter("me_vergleich", me_vergleich)
            mng.AddDataParameter("mwst", MWST)
            mng.AddDataParameter("art", Art)
            mng.AddDataParameter("artugru", Artugru)
            mng.AddDataParameter("wiso", Wiso)
            mng.AddDataParameter("faktor", faktor)
            mng.AddDataParameter("Bereich", Bereich)

            mng.AddWhereParameter("artikel_id", ArtikelID)
            mng.PerformUpdate()

            Return True
        Catch ex As Exception
            MsgBox("Fehler beim Speichern eines Artikels " & ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Distinct type names with their typ_id from t_em_ebbtyp, sorted by name.
    ''' </summary>
    Public Shared Function GetEBBTypen(ByVal ds As TORTERIODataSource) As DataTable
        Try
            Dim Sql As String = "select distinct typbezeichnung,typ_id from t_em_ebbtyp order by typbezeichnung"
            Return ds.RunQuery(Sql)
        Catch ex As Exception
            LogHandler.ShowError(GetType(Dblayer), "Fehler beim Auslesen der EBB-Typen " & ex.Message, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Builds one display text per EBB by converting ebb_id to nvarchar, e.g. name "Halle" with ID
    ''' 42 gives "Halle (EBBID: 42)". Only EBBs of the given type are returned, ordered by name.
    ''' </summary>
    Public Shared Function GetEBBbyEBBTypID(ByVal ds As TORTERIODataSource, EBBTypID As Integer) As DataTable
        Try
            Dim Sql As String = "select  bezeichnung + ' (EBBID: '+ convert(nvarchar,ebb_id) +')' as EBBBezeichnung,ebb_id from t_em_ebb" & vbNewLine
            Sql += "where typ_id =" & EBBTypID & " order by bezeichnung"

            Return ds.RunQuery(Sql)
        Catch ex As Exception
            LogHandler.ShowError(GetType(Dblayer), "Fehler beim Auslesen der EBB " & ex.Message, ex)
            Return Nothing
        End Try
    End Function

    Public Shared Function GetEingabeJahrByZaehler(ByVal ds As TORTERIODataSource, Zaehler_id As Integer) As DataTable
        Try
            ' Zaehler_id is placed inside quotes, so the database compares a literal against
            ' zaehler_id. Each year that has at least one consumption row for the counter appears
            ' once.
            Dim Sql As String = "select  distinct jahr from t_em_verbrauch where zaehler_id='" & Zaehler_id & "'" & vbNewLine

            Return ds.RunQuery(Sql)
        Catch ex As Exception
            LogHandler.ShowError(GetType(Dblayer), "Fehler beim Auslesen der EBB " & ex.Message, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns the summation assignments of one article within one tariff: the rows matching both
    ''' TarifRefID and ArtikelRefID, joined to the assigned article through zugewartikelid. Results
    ''' are ordered by mengekosten, then article name. With select *, the columns of both tables
    ''' come back.
    ''' </summary>
    Public Shared Function GetAufsummierteArtikel(ByVal ds As TORTERIODataSource, ArtikelRefID As Integer, TarifRefID As Integer) As DataTable
        Try
            Dim Sql As String = "select * from t_em_artikelaufsummierungen summe " & vbNewLine
            Sql += "left join T_EM_ARTIKEL art on art.artikel_id=summe.zugewartikelid" & vbNewLine
            Sql += "where tarifrefid = " & TarifRefID & " And artikelRefID = " & ArtikelRefID & vbNewLine
            Sql += "order by mengekosten,name"

            Return ds.RunQuery(Sql)
        Catch ex As Exception
            LogHandler.ShowError(GetType(Dblayer), "Fehler beim Auslesen der Aufsummierungen " & ex.Message, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Unfiltered and unsorted list of all tariffs, unlike GetTarifByTarifgruppe, which filters by
    ''' group and adds tarifname.
    ''' </summary>
    Public Shared Function GetTarifmodelle(ByVal ds As TORTERIODataSource) As DataTable
        Try
            Dim Sql As String = ""
            Sql = "select * from t_em_tarif"
            Return ds.RunQuery(Sql)
        Catch ex As Exception
            LogHandler.ShowError(GetType(Dblayer), "Fehler beim Auslesen der Tarife " & ex.Message, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Joins the tariff's articles with their prices and the article, supplier, tariff and counter
    ''' names. ShowAllePreise covers every article of the tariff; otherwise only prices of ArtikelID
    ''' are kept. Prices join on ARTIKEL_ID alone, so prices carrying another tarif_id appear unless
    ''' GueltigTarif limits them to TarifID or to tarif_id 0. NurGueltigeZeit keeps only prices
    ''' without an end or ending after today.
    ''' </summary>
    Public Shared Function GetPreiseToArtikel(ByVal ds As TORTERIODataSource, TarifID As Integer, ArtikelID As Integer, NurGueltigeZeit As Boolean, GueltigTarif As Boolean, ShowAllePreise As Boolean) As DataTable
        Try
            Dim Sql As String = ""
            Sql += "select tart.*,tprei.* " & vbNewLine
            Sql += ",art.KURZNAME as artkurz,art.NAME as artikelname,vers.NAME as versorgername,tarif.BEZEICHNUNG as tarifname,zae.ZAEHLER_NAME as zaehlername" & vbNewLine
            Sql += ",art.bereich as artbereich," & vbNewLine
            ' zeitbissort treats an empty ZEIT_BIS as '299912120000'. With the descending sort at
            ' the end, open-ended prices come first, followed by the latest ending ones.
            Sql += "case when Len(ZEIT_BIS) = 0" & vbNewLine
            Sql += "then '299912120000' else ZEIT_BIS end as zeitbissort" & vbNewLine
            Sql += "from T_EM_TARIF_ARTIKEL tart" & vbNewLine
            Sql += "left join T_EM_TARIF_PREISE tprei on tart.ARTIKEL_ID = tprei.ARTIKEL_ID" & vbNewLine
            Sql += "left join T_EM_ARTIKEL art on art.ARTIKEL_ID = tart.ARTIKEL_ID" & vbNewLine
            Sql += "left join t_em_versorger vers on vers.VERSORGER_ID = tprei.VERSORGER_ID" & vbNewLine
            Sql += "left join t_em_tarif tarif on tarif.TARIF_ID = tprei.TARIF_ID" & vbNewLine
            Sql += "left join T_EM_ZAEHLER zae on zae.ZAEHLER_ID = tprei.ZAEHLER_ID" & vbNewLine
            If ShowAllePreise Then
                Sql += "where   tart.TARIF_ID =" & TarifID & vbNewLine
            Else
                Sql += "where  tprei.ARTIKEL_ID=" & ArtikelID & " and tart.TARIF_ID =" & TarifID & vbNewLine
            End If

            ' Both optional filters begin with "and", which works because each branch above always
            ' opens a where clause.
            If GueltigTarif Then
                Sql += " and (tprei.TARIF_ID =" & TarifID & " or tprei.tarif_id=0)" & vbNewLine
            End If
            If NurGueltigeZeit Then
                ' The cutoff is today's date as yyyyMMdd plus "0000", giving the same 12-character
                ' width as ZEIT_BIS, so text comparison orders correctly. A price ending later
                ' today still qualifies; one ending exactly at that midnight value does not.
                Sql += "and (LEN(zeit_bis) = 0 or ZEIT_BIS > '" & Now.ToString("yyyyMMdd") & "0000'  )" & vbNewLine
            End If
            Sql += "order by zeitbissort desc"
            Return ds.RunQuery(Sql)
        Catch ex As Exception
            LogHandler.ShowError(GetType(Dblayer), "Fehler beim Auslesen der Preise zu einem Artikel " & ex.Message, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns the property and object data for each t_em_ebb_rkv entry of the EBB: lieg_id,
    ''' obj_id, the object text as objektbez, wirtschaftskoerper and the object street. The object
    ''' join needs both IDs to match. The left joins keep entries that have no matching object or
    ''' property.
    ''' </summary>
    Public Shared Function GetLiegenschaftsinfoFromEBBID(ByVal ds As TORTERIODataSource, EBBID As Integer) As DataTable
        Try
            Dim Sql As String = " select ebbrkv.lieg_id,ebbrkv.obj_id,bez as objektbez,wirtschaftskoerper,t_objekt.strasse" & vbNewLine
            Sql += " from t_em_ebb_rkv ebbrkv left join t_objekt on ebbrkv.lieg_id = t_objekt.liegid and ebbrkv.obj_id = t_objekt.objid" & vbNewLine
            Sql += " left join t_liegenschaft tlieg on ebbrkv.lieg_id = tlieg.liegid where ebb_id =" & EBBID

            Return ds.RunQuery(Sql)
        Catch ex As Exception
            LogHandler.ShowError(GetType(Dblayer), "Fehler beim Auslesen der Preise zu einem Artikel " & ex.Message, ex)
            Return Nothing
        End Try
    End Function


    Public Shared Function GetDistinctBundeslandHGT(ByVal ds As TORTERIODataSource) As DataTable
        Try
            ' The where fragment below starts with a space because this select fragment has no
            ' trailing newline.
            Dim Sql As String = "select distinct bundesland as bundesland from t_em_hgt"
            Sql += " where bundesland is not null" & vbNewLine
            Sql += " order by bundesland" & vbNewLine

            Return ds.RunQuery(Sql)
        Catch ex As Exception
            LogHandler.ShowError(GetType(Dblayer), "Fehler beim Auslesen der Bundesländer (HGT) " & ex.Message, ex)
            Return Nothing
        End Try
    End Function

    Public Shared Function GetDistinctBezirk(ByVal ds As TORTERIODataSource, Bundesland As String) As DataTable
        Try
            Dim Sql As String = "select distinct bezirk as bezirk from t_em_hgt" & vbNewLine
            ' Single quotes in Bundesland are doubled so the value stays one string literal; for
            ' example, O'Land becomes 'O''Land'.
            Sql += "where bundesland='" & Replace(Bundesland, "'", "''") & "'"
            Sql += " order by bezirk"

            Return ds.RunQuery(Sql)
        Catch ex As Exception
            LogHandler.ShowError(GetType(Dblayer), "Fehler beim Auslesen der Bezirke (HGT) " & ex.Message, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' An EBBID or GrpID of 0 drops that filter, so passing 0 for both returns all counters. "where
    ''' 1=1" lets each optional filter begin with "and". OrderBy is appended verbatim and must be a
    ''' valid order expression; an empty one makes the statement fail, which is logged and gives
    ''' Nothing.
    ''' </summary>
    Public Shared Function GetZaehlerByEBBID(ByVal ds As TORTERIODataSource, EBBID As Integer, GrpID As Integer, OrderBy As String) As DataTable
        Try
            Dim Sql As String = "select *,zaehler_name + ' / ' + Zaehler_nr as zaehlerbezeichnung from t_em_zaehler" & vbNewLine
            Sql += "where 1=1 " & vbNewLine
            If EBBID <> 0 Then Sql += "and ebb_id = " & EBBID & vbNewLine
            If GrpID <> 0 Then Sql += "and gruppe=" & GrpID & vbNewLine
            Sql += "order by " & OrderBy

            Return ds.RunQuery(Sql)
        Catch ex As Exception
            LogHandler.ShowError(GetType(Dblayer), "Fehler beim Auslesen der EBB " & ex.Message, ex)
            Return Nothing
        End Try
    End Function

    Public Shared Function GetZaehlerByGrpID(ByVal ds As TORTERIODataSource, GrpID As Integer) As DataTable
        Try
            ' Here the display text is number first, as zaehlerbeschreibung ("Nr / Name"), whereas
            ' GetZaehlerByEBBID builds zaehlerbezeichnung as "Name / Nr".
            Dim Sql As String = "select *,Zaehler_nr + ' / ' + zaehler_name as zaehlerbeschreibung from t_em_zaehler where gruppe=" & GrpID & vbNewLine
            Sql += "order by zaehler_name"
            Return ds.RunQuery(Sql)
        Catch ex As Exception
            LogHandler.ShowError(GetType(Dblayer), "Fehler beim Auslesen der Zähler " & ex.Message, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Lists the counters summed into Zaehler_ID. Each T_EM_ZAEHLER_AUFSUMMIERUNG row of that
    ''' counter is joined to the counter named in zaehler_idsum, sorted by that counter's name. The
    ''' autoid of these rows is the key DeleteZaehlerAufsummierung takes.
    ''' </summary>
    Public Shared Function GetZaehlerAufsummierte(ByVal ds As TORTERIODataSource, Zaehler_ID As Integer) As DataTable
        Try
            Dim Sql As String = ""
            Sql += "select * from T_EM_ZAEHLER_AUFSUMMIERUNG zaeA" & vbNewLine
            Sql += "left join T_EM_ZAEHLER zae on zae.ZAEHLER_ID = zaeA.zaehler_idsum" & vbNewLine
            Sql += "where zaeA.zaehler_id =" & Zaehler_ID & vbNewLine
            Sql += "order by zae.zaehler_name"

            Return ds.RunQuery(Sql)
        Catch ex As Exception
            LogHandler.ShowError(GetType(Dblayer), "Fehler beim Auslesen der aufsummierten Zähler " & ex.Message, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Deletes only the assignment rows with this autoid; the counters themselves are not touched.
    ''' On failure a message box appears and False is returned.
    ''' </summary>
    Public Shared Function DeleteZaehlerAufsummierung(ByVal ds As TORTERIODataSource, AutoidAufsummierterZaehler As Integer) As Boolean
        Try
            Dim Sql As String = "delete from t_em_zaehler_aufsummierung where autoid=" & AutoidAufsummierterZaehler
            ds.ExcecuteNonQuery(Sql)
            Return True
        Catch ex As Exception
            MsgBox("Fehler beim Löschen der Zuweisung " & ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the first row found for ID. When no row matches, Rows(0) throws; the exception is
    ''' caught, logged and turned into Nothing, so callers must check for Nothing.
    ''' </summary>
    Public Shared Function GetZaehlerById(ByVal ds As TORTERIODataSource, ID As Integer) As DataRow
        Try
            Dim Sql As String = ""
            Sql += "select *" & vbNewLine
            Sql += "from T_EM_ZAEHLER" & vbNewLine
            Sql += "where ZAEHLER_ID=" & ID

            Dim dt As DataTable = ds.RunQuery(Sql)
            Return dt.Rows(0)
        Catch ex As Exception
            LogHandler.ShowError(GetType(Dblayer), "Fehler beim Auslesen des Zählers " & ex.Message, ex)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Distinct energy types of the counters of one EBB, or of all counters when AlleEBBs is True,
    ''' in which case EBBID is ignored. A counter whose ENERGIETRAEGER matches no T_EM_ENERGIE row
    ''' contributes a NULL en_art through the left join.
    ''' </summary>
    Public Shared Function GetEnergieArtToEBB(ByVal ds As TORTERIODataSource, EBBID As Integer, AlleEBBs As Boolean) As DataTable
        Try
            Dim Sql As String = ""
            Sql += "select distinct en.en_art as en_art" & vbNewLine
            Sql += "from t_em_zaehler zae" & vbNewLine
            Sql += "left join T_EM_ENERGIE en on en.ENT_ID = zae.ENERGIETRAEGER" & vbNewLine
            If AlleEBBs = False Then Sql += "where zae.ebb_id=" & EBBID & vbNewLine

            Return ds.RunQuery(Sql)
        Catch ex As Exception
            LogHandler.ShowError(GetType(Dblayer), "Fehler beim Auslesen der Energiearten " & ex.Message, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Counter overview with EBB type, EBB name, energy type, dates and period. AlleEBBs drops the
    ''' EBB filter, and ShowOnlyMonatsZaehler keeps only counters with zaehler_periode 30. After
    ''' loading, the date columns are converted row by row.
    ''' </summary>
    Public Shared Function GetZaehlerdatenToEBB(ByVal ds As TORTERIODataSource, EBBID As Integer, AlleEBBs As Boolean, En_art As String, Optional ShowOnlyMonatsZaehler As Boolean = False) As DataTable
        Try
            Dim Sql As String = ""
            Sql += "select EBBTYP.TYPBEZEICHNUNG as ebbTyp,ebb.BEZEICHNUNG as ebbBezeichnung,zae.ZAEHLER_ID,zae.ZAEHLER_NR,zae.ZAEHLER_NAME,en.EN_ART, zae.DATUM_BEGINN as ZaeBeginn,zae.DATUM_ENDE as ZaeEnde" & vbNewLine
            Sql += ",zae.DATUM_LVERBRAUCH as letzterVerbrauch,zaehler_periode,zae.zaehler_name  + ' ' + zaehler_nr as zaehlerbeschreibung " & vbNewLine
            Sql += "from t_em_zaehler zae" & vbNewLine
            Sql += "left join T_EM_ENERGIE en on en.ENT_ID = zae.ENERGIETRAEGER" & vbNewLine
            Sql += "left join t_em_ebb ebb on ebb.EBB_ID = zae.EBB_ID" & vbNewLine
            Sql += "left join T_EM_EBBTYP ebbtyp on ebbtyp.TYP_ID = ebb.TYP_ID" & vbNewLine
            Sql += "where 1=1" & vbNewLine
            If AlleEBBs = False Then Sql += "and zae.ebb_id=" & EBBID & vbNewLine
            ' Only the exact text "Bitte wählen" disables the energy filter. Any other value,
            ' including an empty string, is matched literally after its quotes are doubled.
            If En_art <> "Bitte wählen" Then Sql += "and en.en_art='" & Replace(En_art, "'", "''") & "'" & vbNewLine
            If ShowOnlyMonatsZaehler Then Sql += "and zaehler_periode=30" & vbNewLine
            Dim dt As DataTable = ds.RunQuery(Sql)
            For Each dr As DataRow In dt.Rows
                ' Only values of exactly 12 characters are converted. "00" is appended to make 14
                ' characters before FromX14Date is called, so "yyyyMMddHHmm" becomes
                ' "yyyyMMddHHmm00". Values of other lengths, including empty ones, stay as loaded.
                If dr("zaebeginn").ToString.Length = 12 Then dr("ZaeBeginn") = BLL.FMCommon.FromX14Date(dr("ZaeBeginn") & "00")
                If dr("zaeEnde").ToString.Length = 12 Then dr("ZaeEnde") = BLL.FMCommon.FromX14Date(dr("ZaeEnde") & "00")
                ' letzterVerbrauch is written back as a short date string in the current culture,
                ' while ZaeBeginn and ZaeEnde receive the converted value itself.
                If dr("letzterVerbrauch").ToString.Length = 12 Then dr("letzterVerbrauch") = BLL.FMCommon.FromX14Date(dr("letzterVerbrauch") & "00").ToShortDateString
            Next
            Return dt
        Catch ex As Exception
            LogHandler.ShowError(GetType(Dblayer), "Fehler beim Auslesen der Zählerdaten " & ex.Message, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Collects ZaehlerID and its chain of successor counters into ZaehlerIDS as comma-terminated
    ''' text by recursing on nachfolgezaehler. The result comes back only through ByRef ZaehlerIDS.
    ''' Start with an empty string, or with IDs to skip, each followed by a comma; "-1" adds
    ''' nothing. Example: counter 5 has successor 7, whose successor is 5. The list grows to "5,7,",
    ''' then ",5,7," contains ",5,", and the recursion stops.
    ''' </summary>
    Public Shared Function GetNachfolgezaehler(ByVal ds As TORTERIODataSource, ByRef ZaehlerIDS As String, ZaehlerID As String)
        Try
            If ZaehlerID <> "-1" Then
                ' The ID is appended before the lookup, so it appears in the list even when no row
                ' exists for it.
                ZaehlerIDS += ZaehlerID & ","
                Dim Sql As String = " select ZAEHLER_ID,nachfolgezaehler from T_EM_ZAEHLER where ZAEHLER_ID =" & ZaehlerID
                Dim dt As DataTable = ds.RunQuery(Sql)

                If dt.Rows.Count > 0 Then
                    Dim dr As DataRow = dt.Rows(0)

                    ' The chain stops at a NULL or empty successor, when the ID has no row, or when
                    ' the successor is already listed in ZaehlerIDS.
                    If IsDBNull(dr("nachfolgezaehler")) = False AndAlso dr("nachfolgezaehler").ToString <> String.Empty _
                        AndAlso ("," & ZaehlerIDS).Contains("," & dr("nachfolgezaehler").ToString & ",") = False Then
                        ' The leading comma added in the check makes it match whole IDs only, so
                        ' ",7," is not found inside ",17,". The successor value is passed as
                        ' Object and converted to the String parameter.
                        GetNachfolgezaehler(ds, ZaehlerIDS, dr("nachfolgezaehler"))
                    End If
                End If
            End If
        Catch ex As Exception
            LogHandler.ShowError(GetType(Dblayer), " " & vbNewLine & ex.Message, ex)
        End Try
    End Function


    Public Shared Function LoadMassnahmeByEBBID(ByVal ds As TORTERIODataSource, EBBID As Integer) As DataTable
        Try
            ' Returns the measures of one EBB ordered by jahr, then rang. The Catch returns no
            ' value, so after a logged failure the function result is Nothing.
            Dim sql As String = "select * from T_EM_MASSNAHMEN_LIEGENSCHAFT where ebbid=" & EBBID & vbNewLine
            sql += " order by jahr,rang"
            Return ds.RunQuery(sql)
        Catch ex As Exception
            LogHandler.ShowError(GetType(Dblayer), "Fehler beim Laden der Daten " & vbNewLine & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Creates a measure that carries only its EBB, its text and the creation stamp (crdat, cruid).
    ''' </summary>
    Public Shared Function InsertMassnahme(ByVal ds As TORTERIODataSource, EBBID As Integer, Massnahme As String) As Boolean
        Try
            Dim mng As New InsertUpateManager(ds, "T_EM_MASSNAHMEN_LIEGENSCHAFT")
            mng.AddDataParameter("ebbid", EBBID)
            mng.AddDataParameter("massnahme", Massnahme)
            mng.AddDataParameter("crdat", Now)
            mng.AddDataParameter("cruid", DRARALIOSecurityProvider.CurrentUser.ID)
            mng.PerformInsert()

            Return True
        Catch ex As Exception
            LogHandler.ShowError(GetType(Dblayer), "Fehler beim Anlegen " & vbNewLine & ex.Message, ex)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Writes the editable columns of a measure row back, keyed by the row's autoid, and stamps
    ''' chdat and chuid. dr must contain every column read here, as a row loaded by
    ''' LoadMassnahmeByEBBID's select * does. A missing column throws, which is logged and gives
    ''' False. Values are passed exactly as held in the row, including DBNull.
    ''' </summary>
    Public Shared Function UpdateMassnahme(ByVal ds As TORTERIODataSource, dr As DataRow) As Boolean
        Try
            Dim mng As New InsertUpateManager(ds, "T_EM_MASSNAHMEN_LIEGENSCHAFT")

            mng.AddDataParameter("massnahme", dr("Massnahme"))
            mng.AddDataParameter("anmerkung", dr("Anmerkung"))
            mng.AddDataParameter("Einsparpotential", dr("Einsparpotential"))
            mng.AddDataParameter("Investitionskosten", dr("Investitionskosten"))
            mng.AddDataParameter("Energiekosteneinsparung", dr("Energiekosteneinsparung"))
            mng.AddDataParameter("Amortisationszeit", dr("Amortisationszeit"))
            mng.AddDataParameter("rang", dr("rang"))
            mng.AddDataParameter("jahr", dr("jahr"))

            mng.AddDataParameter("datumDurchfuehrung", dr("datumdurchfuehrung"))
            mng.AddDataParameter("datumDurchfuehrungEnde", dr("datumdurchfuehrungEnde"))
            mng.AddDataParameter("KostenID", dr("KostenID"))
            mng.AddDataParameter("ZaehlerID", dr("ZaehlerID"))
            mng.AddDataParameter("Kategorie", dr("Kategorie"))

            mng.AddDataParameter("chdat", Now)
            mng.AddDataParameter("chuid", DRARALIOSecurityProvider.CurrentUser.ID)

            mng.AddWhereParameter("autoid", dr("autoid"))
            mng.PerformUpdate()
            Return True
        Catch ex As Exception
            LogHandler.ShowError(GetType(Dblayer), "Fehler beim Speichern der Daten " & vbNewLine & ex.Message, ex)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Deletes the measure rows with this autoid. Errors are logged and False is returned.
    ''' </summary>
    Public Shared Function DeleteMassnahme(ByVal ds As TORTERIODataSource, autoid As Integer) As Boolean
        Try
            Dim sql As String = "delete from T_EM_MASSNAHMEN_LIEGENSCHAFT where autoid = " & autoid
            ds.ExcecuteNonQuery(sql)
            Return True
        Catch ex As Exception
            LogHandler.ShowError(GetType(Dblayer), "Fehler beim Löschen der Daten " & vbNewLine & ex.Message, ex)
            Return False
        End Try
    End Function
End Class
