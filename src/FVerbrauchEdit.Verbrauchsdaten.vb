' Builds the column layout of the consumption grid dgVerbrauch and fills it with the detail rows
' of one consumption record. LoadDgStruktur defines every column and binds it by data property
' name to a field that LadenDatenVerbrauchDetail selects or adds as a computed column, so the
' names in both methods must match. Column generation is switched off, so the layout has to exist
' before the grid is filled. The loader reads the fields m_tarifID, m_ZaehlerId, m_VerbrauchsID
' and m_datasource, and sets m_ISSummenzaehler for the rest of the class.
Imports System.Data.SqlClient
Imports TORTERIO.XMLStructure 'TORTERIODataSource
Imports TORTERIO.RKVView.BLL.Tools
Imports TORTERIO.RKVView
Imports TORTERIO.RKVView.CommonUIControls
Imports TORTERIO.RKVView.CommonUIControls.Tools
Partial Public Class FVerbrauchEdit
    Inherits UserControlEx

#Region "private Attribute"

#End Region

#Region "private Methoden"

#Region "Datengrid"
    ''' <summary>
    ''' Laden der Datenstruktur aller Tabellen
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadDgStruktur()
        Try
            ' With generation off, the grid shows only the columns defined below, not one column
            ' for each field in the result.
            dgVerbrauch.AutoGenerateColumns = False

            ' The third argument is the data property name; for example "posnr" and, further down,
            ' "kurzname" and "zeitvon" must match field names or aliases of the query in
            ' LadenDatenVerbrauchDetail.
            ucStammdaten.AddTextboxColumnToDG(Me.dgVerbrauch, "colPosNR", "Pos", "posnr", 10, 30, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft)
            ucStammdaten.AddTextboxColumnToDG(Me.dgVerbrauch, "colArtikelCode", "Artikelcode", "kurzname", 10, 90, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft)
            ' Overrides the sizing passed to the helper, so the code column widens to fit its
            ' widest cell.
            Me.dgVerbrauch.Columns("colArtikelCode").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            ucStammdaten.AddTextboxColumnToDG(Me.dgVerbrauch, "colArtikelbez", "Artikelbezeichnung", "Artikelbezeichnung", 10, 190, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft)
            ' The header is left empty because the query already wraps the wiso value in
            ' parentheses.
            ucStammdaten.AddTextboxColumnToDG(Me.dgVerbrauch, "colWiso", "", "wiso", 10, 30, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft)

            ' The image column has no data property, so each cell starts with the blank image; the
            ' tooltip text names the field colArtikelbezOriginal holds.
            Dim img As New DataGridViewImageColumn
            img.Name = "colImgArtikelOrig"
            img.HeaderText = ""
            ' Width is given as the string "20" and relies on implicit conversion to Integer.
            img.Width = "20"
            img.Image = My.Resources.blank_gif
            img.ToolTipText = "ArtikelOriginalname"
            Me.dgVerbrauch.Columns.Add(img)

            ' Bound to the zeitvon and zeitbis aliases, which the query already returns as
            ' day.month.year text.
            ucStammdaten.AddTextboxColumnToDG(Me.dgVerbrauch, "colZeitVon", "ZeitVon", "Zeitvon", 10, 70, DataGridViewAutoSizeColumnsMode.None, True, False, "", DataGridViewContentAlignment.MiddleLeft)
            ucStammdaten.AddTextboxColumnToDG(Me.dgVerbrauch, "colZeitBis", "ZeitBis", "Zeitbis", 10, 70, DataGridViewAutoSizeColumnsMode.None, True, False, "", DataGridViewContentAlignment.MiddleLeft)
            ' The query always returns 0 as tagdif, so this column shows 0 for every row loaded
            ' here.
            ucStammdaten.AddTextboxColumnToDG(Me.dgVerbrauch, "colTagdif", "Tag Dif", "tagdif", 10, 30, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft)
            Me.dgVerbrauch.Columns("colTagdif").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ' The "N3" format shows three decimals, e.g. 1234.5 displays as 1,234.500 in an
            ' English culture.
            ucStammdaten.AddTextboxColumnToDG(Me.dgVerbrauch, "colMengeE", "Menge E", "Menge_e", 18, 80, DataGridViewAutoSizeColumnsMode.None, True, True, "N3", DataGridViewContentAlignment.MiddleLeft)
            Me.dgVerbrauch.Columns("colMengeE").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCellsExceptHeader
            Me.dgVerbrauch.Columns("colMengeE").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ucStammdaten.AddTextboxColumnToDG(Me.dgVerbrauch, "colMengeA", "Menge A", "Menge_a", 18, 80, DataGridViewAutoSizeColumnsMode.None, True, True, "N3", DataGridViewContentAlignment.MiddleLeft)
            Me.dgVerbrauch.Columns("colMengeA").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            Me.dgVerbrauch.Columns("colMengeA").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCellsExceptHeader
            ' Bound to the alias zaehlerkonstante, which the query takes from the meter's
            ' konstante field; it stays empty when the meter join finds no row.
            ucStammdaten.AddTextboxColumnToDG(Me.dgVerbrauch, "colZaehlerkonstante", "Zaehlerkonstante", "Zaehlerkonstante", 10, 70, DataGridViewAutoSizeColumnsMode.None, True, False, "", DataGridViewContentAlignment.MiddleLeft)
            ucStammdaten.AddTextboxColumnToDG(Me.dgVerbrauch, "colMenge", "Menge EH", "Menge", 18, 90, DataGridViewAutoSizeColumnsMode.None, True, True, "N3", DataGridViewContentAlignment.MiddleLeft)
            Me.dgVerbrauch.Columns("colMenge").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCellsExceptHeader
            Me.dgVerbrauch.Columns("colMenge").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            ' mengeneinheit_expr does not come from the database; the loader adds it as a computed
            ' column, e.g. unit "m3" and Art "A" show as "m3 (A)".
            ucStammdaten.AddTextboxColumnToDG(Me.dgVerbrauch, "colMengeneinheit", "", "mengeneinheit_expr", 10, 80, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft)
            Me.dgVerbrauch.Columns("colMengeneinheit").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCellsExceptHeader
            ucStammdaten.AddTextboxColumnToDG(Me.dgVerbrauch, "colArt", "Art", "art", 10, 80, DataGridViewAutoSizeColumnsMode.None, True, False, "", DataGridViewContentAlignment.MiddleLeft)
            ucStammdaten.AddTextboxColumnToDG(Me.dgVerbrauch, "colMeFaktor", "Faktor Menge", "mefaktor", 10, 70, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft)
            ucStammdaten.AddTextboxColumnToDG(Me.dgVerbrauch, "colPreis", "Preis", "preis", 10, 60, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft)
            Me.dgVerbrauch.Columns("colPreis").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ucStammdaten.AddTextboxColumnToDG(Me.dgVerbrauch, "colPreisA", "Preis_a", "preis_a", 10, 50, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft)
            ucStammdaten.AddTextboxColumnToDG(Me.dgVerbrauch, "colPreisE", "Preis_E", "preis_E", 10, 50, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft)
            ucStammdaten.AddTextboxColumnToDG(Me.dgVerbrauch, "colMwst", "Mwst", "mwst", 10, 40, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft)
            Me.dgVerbrauch.Columns("colMwst").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCellsExceptHeader
            ' gesamtpreis is the loader's computed column menge * preis * mefaktor, shown with two
            ' decimals, e.g. 10 * 0.25 * 2 displays as 5.00.
            ucStammdaten.AddTextboxColumnToDG(Me.dgVerbrauch, "colGesamt", "Gesamt", "gesamtpreis", 10, 70, DataGridViewAutoSizeColumnsMode.None, True, True, "N2", DataGridViewContentAlignment.MiddleLeft)
            Me.dgVerbrauch.Columns("colGesamt").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            Me.dgVerbrauch.Columns("colGesamt").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCellsExceptHeader

            ' These columns carry the raw values behind the display columns, such as the
            ' unformatted zeit_von and zeit_bis text and the tariff fields vartikel and
            ' ppmefaktor.
            ucStammdaten.AddTextboxColumnToDG(Me.dgVerbrauch, "colZeit_von", "Zeit_von", "zeit_von", 10, 20, DataGridViewAutoSizeColumnsMode.None, True, False, "", DataGridViewContentAlignment.MiddleLeft)
            ucStammdaten.AddTextboxColumnToDG(Me.dgVerbrauch, "colZeit_bis", "Zeit_bis", "zeit_bis", 10, 20, DataGridViewAutoSizeColumnsMode.None, True, False, "", DataGridViewContentAlignment.MiddleLeft)
            ucStammdaten.AddTextboxColumnToDG(Me.dgVerbrauch, "colVartikel", "vartikel", "vartikel", 10, 20, DataGridViewAutoSizeColumnsMode.None, True, False, "", DataGridViewContentAlignment.MiddleLeft)
            ucStammdaten.AddTextboxColumnToDG(Me.dgVerbrauch, "colPPMefaktor", "ppmefaktor", "ppmefaktor", 10, 20, DataGridViewAutoSizeColumnsMode.None, True, False, "", DataGridViewContentAlignment.MiddleLeft)
            ucStammdaten.AddTextboxColumnToDG(Me.dgVerbrauch, "colVMenge", "Vmenge", "vmenge", 10, 20, DataGridViewAutoSizeColumnsMode.None, True, False, "", DataGridViewContentAlignment.MiddleLeft)
            ucStammdaten.AddTextboxColumnToDG(Me.dgVerbrauch, "colFoVergleich", "foVergleich", "fo_vergleich", 10, 20, DataGridViewAutoSizeColumnsMode.None, True, False, "", DataGridViewContentAlignment.MiddleLeft)
            ucStammdaten.AddTextboxColumnToDG(Me.dgVerbrauch, "colMengeneinheitTarif", "MengeneinheitTarif", "Mengeneinheit_Tarif", 10, 20, DataGridViewAutoSizeColumnsMode.None, True, False, "", DataGridViewContentAlignment.MiddleLeft)
            ucStammdaten.AddTextboxColumnToDG(Me.dgVerbrauch, "colArtikelID", "ArtikelID", "ArtikelID", 10, 20, DataGridViewAutoSizeColumnsMode.None, True, False, "", DataGridViewContentAlignment.MiddleLeft)
            ' mefaktorAlt is a second copy of mefaktor from the same query, so it keeps the loaded
            ' factor even if mefaktor is later changed in the grid.
            ucStammdaten.AddTextboxColumnToDG(Me.dgVerbrauch, "colMeFaktorALT", "fa", "mefaktorAlt", 10, 60, DataGridViewAutoSizeColumnsMode.None, True, False, "", DataGridViewContentAlignment.MiddleLeft)
            ucStammdaten.AddTextboxColumnToDG(Me.dgVerbrauch, "colArtikelbezOriginal", "Artikeloriginal", "ArtikelOriginalname", 10, 60, DataGridViewAutoSizeColumnsMode.None, True, False, "", DataGridViewContentAlignment.MiddleLeft)
            ucStammdaten.AddTextboxColumnToDG(Me.dgVerbrauch, "colMeVergleichTarif", "me_vergleich", "me_vergleich", 10, 60, DataGridViewAutoSizeColumnsMode.None, True, False, "", DataGridViewContentAlignment.MiddleLeft)

            'dg muss aufgefüllt werden  Monitorbreite
            ucStammdaten.AddTextboxColumnToDG(Me.dgVerbrauch, "colFILL", "", "", 10, 60, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft)
        Catch ex As Exception

        End Try
    End Sub


#End Region

    ''' <summary>
    ''' Laden der Verbrauchsdetais
    ''' </summary>
    ''' <param name="ErrTxt">Fehlertext aufgetretener Fehler</param>
    ''' <returns>True bei erfolgreicher Ausführung</returns>
    ''' <remarks></remarks>
    Private Function LadenDatenVerbrauchDetail(ByRef ErrTxt As String) As Boolean
        ' The three filter values are joined into the SQL text as literals, so they must already
        ' hold valid numbers when this runs.
        Try
            Dim sqlSelect As String = "select distinct a.posnr," & ControlChars.NewLine
            ' zeit_von is read as text with the year in characters 1–4, the month in 5–6 and the
            ' day in 7–8; the result is put in day.month.year order.
            sqlSelect &= "substring(zeit_von,7,2) + '.' + substring(zeit_von,5,2) + '.'+ substring(zeit_von,1,4) as zeitvon," & ControlChars.NewLine
            sqlSelect &= "substring(zeit_bis,7,2) + '.' + substring(zeit_bis,5,2) + '.'+ substring(zeit_bis,1,4) as zeitbis," & ControlChars.NewLine
            sqlSelect &= "a.zeit_von,a.zeit_bis,a.vmenge,a.menge,a.menge_ve,a.menge_e,a.menge_a,a.preis,a.preis_a,a.preis_e," & ControlChars.NewLine
            sqlSelect &= "t_em_artikel.mwst,a.mefaktor,a.mefaktor as mefaktorAlt,t_em_artikel.kurzname," & ControlChars.NewLine
            ' Uses the supplier-specific text av_name when it is not empty and otherwise the
            ' article name; the plain name is also returned as ArtikelOriginalname.
            sqlSelect &= "case when len(t_em_artikel_text.av_name) > 0 then t_em_artikel_text.av_name  else t_em_artikel.name end as artikelbezeichnung, t_em_artikel.name as ArtikelOriginalname," & ControlChars.NewLine
            ' In SQL Server a null wiso normally makes the whole expression null instead of
            ' returning "()".
            sqlSelect &= "t_em_artikel.art,'(' + t_em_artikel.wiso + ')' as wiso,t_em_tarif_artikel.vartikel,t_em_tarif_artikel.mefaktor as ppMefaktor ,issummenzaehler," & ControlChars.NewLine
            sqlSelect &= "t_em_artikel.mengeneinheit,fo_vergleich,t_em_tarif.mengeneinheit as mengeneinheit_tarif,t_em_artikel.artikel_id,0 as tagdif,konstante as zaehlerkonstante,t_em_tarif.me_vergleich " & ControlChars.NewLine
            ' cntAufsummieren counts the summation entries for this article and tariff; it is
            ' selected but has no grid column.
            sqlSelect &= ",(select COUNT(*) from t_em_artikelaufsummierungen summe where summe.artikelrefid=T_EM_ARTIKEL.ARTIKEL_ID and summe.tarifrefid = T_EM_TARIF.TARIF_ID) as cntAufsummieren" & ControlChars.NewLine
            sqlSelect &= "from t_em_verbrauch_detail a " & ControlChars.NewLine
            sqlSelect &= "left join t_em_artikel on a.artikel_id = t_em_artikel.artikel_id " & ControlChars.NewLine
            sqlSelect &= "left join t_em_artikel_text on a.artikel_id = t_em_artikel_text.artikel_id and a.versorger_id = t_em_artikel_text.versorger_id " & ControlChars.NewLine
            ' The tariff article join also needs the same tariff and position, so vartikel and
            ' ppmefaktor are null for positions with no matching entry; the loop below fills some
            ' of these gaps.
            sqlSelect &= "left join t_em_tarif_artikel on a.artikel_id = t_em_tarif_artikel.artikel_id and t_em_tarif_artikel.tarif_id =" & m_tarifID & " and a.posnr= t_em_tarif_artikel.posnr " & ControlChars.NewLine
            sqlSelect &= "left join t_em_tarif on a.tarif_id = t_em_tarif.tarif_id" & ControlChars.NewLine
            ' Because the meter id is also fixed in the join condition, a detail row for another
            ' meter keeps its place but gets a null konstante.
            sqlSelect &= " left join t_em_zaehler on a.zaehler_id = t_em_zaehler.zaehler_id and t_em_zaehler.zaehler_id=" & m_ZaehlerId & ControlChars.NewLine
            sqlSelect &= " where vb_id =" & m_VerbrauchsID & " " & ControlChars.NewLine
            ' Ordering by posnr is what lets the loop below compare each row with the one before
            ' it.
            sqlSelect &= " order by a.posnr"

            Dim dt As DataTable = m_datasource.RunQuery(sqlSelect)

            ' These hold the vartikel and ppmefaktor of the previous row, or 0 when that row had
            ' none.
            Dim VartikelNr As Integer = 0
            Dim ppMefaktorNr As Double = 0

            Dim LastArtikel_id As Integer = 0
            Dim LastPosnr As Integer = 0
            ' Clone copies only the column structure; the loop copies every row into it.
            Dim newdt As DataTable = dt.Clone
            For Each dw As DataRow In dt.Rows
                ' Fills only apply when this position comes right after the previous one, e.g.
                ' posnr 5 after 4 but not 6 after 4.
                If dw("posnr") - LastPosnr = 1 Then
                    'update ppmfaktor, wenn kein vartikel vorhanden und dann den vartikelartikel verwenden
                    If IsDBNull(dw("ppmefaktor")) AndAlso LastArtikel_id = dw("artikel_id") Then
                        dw("ppmefaktor") = ppMefaktorNr
                    End If
                    If IsDBNull(dw("vartikel")) AndAlso LastArtikel_id = dw("artikel_id") Then
                        dw("vartikel") = VartikelNr
                    End If
                    ' Both branches import the row, so every row reaches newdt and only the fills
                    ' depend on the condition.
                    newdt.ImportRow(dw)
                Else
                    newdt.ImportRow(dw)
                End If
                LastPosnr = dw("posnr")
                ' The carried values are read after the fills, so a run of rows for one article
                ' passes them down the chain; a null artikel_id cannot be converted to Integer and
                ' ends in the Catch.
                LastArtikel_id = dw("artikel_id")
                If Not IsDBNull(dw("ppmefaktor")) Then
                    ppMefaktorNr = dw("ppmefaktor")
                Else
                    ' When the previous row had no factor, the carried value is 0, so a following
                    ' null is filled with 0, not left empty.
                    ppMefaktorNr = 0
                End If
                If Not IsDBNull(dw("vartikel")) Then
                    VartikelNr = dw("vartikel")
                Else
                    VartikelNr = 0
                End If
            Next dw
            dt = newdt

            ' A query with no rows is reported through ErrTxt and returns False without filling
            ' the grid.
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                Dim dw As DataRow = dt.Rows(0)
                ' Both columns are DataTable expressions computed per row; a null in menge, preis
                ' or mefaktor makes gesamtpreis null.
                dt.Columns.Add("gesamtpreis", GetType(Double), "menge * preis * mefaktor")
                dt.Columns.Add("mengeneinheit_expr", GetType(String), "mengeneinheit + ' (' + Art + ')'")
                ' Only the first row decides the summenzaehler flag, and a null value there counts
                ' as False.
                If Not IsDBNull(dw("issummenzaehler")) AndAlso dw("issummenzaehler") = True Then
                    'wenn eine Zähler auswechslung vorliegt und in beiden zählern ist issummenzähler auf true
                    'dann wird die Artikelübernahme als summenzaehler betrachtet.
                    m_ISSummenzaehler = dw("issummenzaehler")
                Else
                    m_ISSummenzaehler = False
                End If
                ' Filling happens only after the computed columns are added, so the columns bound
                ' to gesamtpreis and mengeneinheit_expr find their data.
                dgVerbrauch.Fill(dt)
            Else
                ErrTxt = "Abfrage ergab keine Daten (Verbrauch Detail)!"
                Return False
            End If
            Return True
        Catch ex As Exception
            ' The exception message goes back to the caller, and execution falls through to the
            ' final Return False.
            ErrTxt = ex.Message
        End Try
        Return False
    End Function

#End Region


End Class
