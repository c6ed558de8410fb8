Imports TORTERIO.XMLStructure
Imports RKVView.BLL
Imports EPPlus
Imports TORTERIO.FormPrinting
Imports DocServerLib
Imports DOX.Framework.Core

Imports TORTERIO.RKVView.CommonUIControls.AvailabilityManager
Imports TORTERIO.RKVView.CommonUIControls.Tools

Partial Public Class FVerbrauchEdit
    Inherits UserControlEx

#Region "Fields"

#End Region

    ''' <summary>
    ''' Verbrauchswerte anhand der Zählerstände berechnen
    ''' </summary>
    Private Sub cmsVerbrauchRechnen(mengeZDBerrechnen As Boolean)
        ' The method takes one of three paths, chosen by the form's state. For a summing meter, it
        ' copies sums from the stored consumption of the summed meters and returns early. For an
        ' ordinary model, it recomputes quantities from the readings and shares totals out by day
        ' count. For a submodel, it spreads one quantity over the rows. Any exception is shown by
        ' the log handler, and the save button then stays as it was.
        Try
            Dim dtTemp As DataTable
            If m_ISSummenzaehler Then
                ' The grid's data source is used directly, so every value set below lands in the
                ' rows the grid is bound to.
                Dim dt As DataTable = DirectCast(dgVerbrauch.DataSource, DataTable)
                Dim zaehler = Dblayer.GetZaehlerAufsummierte(m_datasource, m_ZaehlerId)
                Dim liste As String = ""

                ' The period of the first grid row is used for all rows. An empty grid makes
                ' Rows(0) throw, and the catch below handles that.
                Dim zvon = dt.Rows(0)("zeit_von").ToString
                Dim zbis = dt.Rows(0)("zeit_bis").ToString
                ' The summed meter ids are joined with commas. For example, ids 11 and 12 give
                ' "11,12,", and TrimEnd turns that into "11,12".
                For Each dr As DataRow In zaehler.rows
                    liste &= dr("zaehler_id1") & ","
                Next

                liste = liste.TrimEnd(","c)
                dtTemp = m_datasource.RunQuery("select vb_id from t_em_verbrauch where zeit_von='" & zvon & "' and zeit_bis='" & zbis & "' and zaehler_id in (" & liste & ")")
                ' The vb_id list is built the same way. It stays empty when no summed meter has an
                ' entry for exactly these zeit_von and zeit_bis strings, and then no row gets
                ' summed values.
                Dim lis As String = ""
                For Each dr1 As DataRow In dtTemp.Rows
                    lis &= dr1("vb_id") & ","

                Next
                lis = lis.TrimEnd(","c)

                For Each dr As DataRow In dt.Rows

                    ' Only these kinds take summed values. Rows of any other kind keep their
                    ' values, but the factor rule below still applies to them.
                    If lis <> String.Empty AndAlso (dr("art") = "ZD" OrElse dr("art") = "ZM" OrElse dr("art") = "ME" OrElse dr("art") = "KO" OrElse dr("art") = "TA" OrElse dr("art") = "MO" OrElse dr("art") = "JA") Then

                        Dim strSQL As String = ""
                        ' The query sums quantity, price and both readings per position for this
                        ' row's article across all matched entries. Only the first group, the
                        ' lowest POSNR, is copied into the row.
                        strSQL &= "select  a.posnr,a.ARTIKEL_ID,sum(a.MENGE) as menge,sum(a.preis) as preis,sum(a.menge_e) as menge_e, sum(a.menge_a) as menge_a" & vbNewLine
                        strSQL &= "from t_em_verbrauch_detail a " & vbNewLine
                        strSQL &= "where vb_id in(" & lis & ") and artikel_id=" & dr("artikel_id") & vbNewLine
                        strSQL &= "group by a.POSNR ,a.ARTIKEL_ID order by a.POSNR" & vbNewLine
                        Dim dtSummeArtikel As DataTable = m_datasource.RunQuery(strSQL)

                        If dtSummeArtikel.Rows.Count > 0 Then
                            dr("menge") = dtSummeArtikel.Rows(0)("menge")
                            dr("menge_e") = dtSummeArtikel.Rows(0)("menge_e")
                            dr("menge_a") = dtSummeArtikel.Rows(0)("menge_a")

                            ' The summed price is halved before it is stored.
                            dr("preis") = dtSummeArtikel.Rows(0)("preis") / 2
                        End If

                    End If


                    ' Every row whose tariff factor is not 9997 gets mefaktor 1. The grid's
                    ' gesamtpreis expression, menge * preis * mefaktor, then uses that factor.
                    If dr("ppmefaktor") <> 9997 Then
                        dr("mefaktor") = 1
                    End If

                Next

                ' This path ends without BerechneGesamtsummen and without enabling the save
                ' button.
                Exit Sub
            End If

            If m_IsSubmodell = False Then 'Abrechnungsgruppe ?
                Dim dt As DataTable = DirectCast(dgVerbrauch.DataSource, DataTable)
                Dim _artikel As New Dictionary(Of Integer, Double)
                Dim zvon As Date
                Dim zbis As Date
                Dim sqlDel As String
                ' With m_dtBereiniung set, a row with reversed dates is deleted from
                ' t_em_verbrauch_detail, but only when the form's own period runs forward. Every
                ' other row is copied into a clone, and the clone is rebound to the grid.
                If m_dtBereiniung = True Then
                    'Prüfung ob Datumsangabe noch aktuell ist 
                    dtTemp = dt.Clone
                    For Each r As DataRow In dt.Rows
                        zvon = r("zeitvon")
                        zbis = r("zeitbis")
                        ' A negative DateDiff means zeitbis lies before zeitvon. For example,
                        ' zeitvon on day 10 and zeitbis on day 1 of the same month gives -9.
                        If (DateDiff(DateInterval.Day, zvon, zbis) < 0) AndAlso (EMMain.DateToString(tbZeitraumVon.Text) < EMMain.DateToString(tbZeitraumBis.Text)) Then
                            sqlDel = "delete from t_em_verbrauch_detail where ebb_id=" & m_EbbID & " and zaehler_id=" & m_ZaehlerId &
                             " and posnr=" & r("posnr") & " and vb_id=" & m_VerbrauchsID

                            m_datasource.ExcecuteNonQuery(sqlDel)
                        Else
                            dtTemp.ImportRow(r)

                        End If
                    Next
                    ' dt now refers to the filtered copy, so the loops below work on the rows the
                    ' grid shows.
                    dt = dtTemp
                    TORTERIO.RKVView.CommonUIControls.Tools.DataGridViewServiceProvider.Fill(dgVerbrauch, dtTemp)
                    FormatGrid()
                End If
                ' The flag is reset, so the date check runs again only after something sets it
                ' once more.
                m_dtBereiniung = False

                For Each dr As DataRow In dt.Rows
                    ' tagdif counts both end days. For example, the 1st to the 31st of a month
                    ' gives 30 + 1 = 31.
                    dr("tagdif") = DateDiff(DateInterval.Day, dr("zeitvon"), dr("zeitbis")) + 1
                    'Verbrauche Berechnen 
                    If ((dr("menge_E")) > 0) AndAlso ((dr("menge_A") > 0)) Then
                        ' For ZD, menge is menge_E minus menge_A, multiplied by the meter constant
                        ' when that constant is not 0. For example, 1500 - 1200 = 300, and with
                        ' constant 40 that gives 12000. LA subtracts the other way round.
                        If dr("art") = "ZD" Then
                            If m_zaehlkonstante <> 0 Then
                                dr("menge") = (dr("menge_E") - dr("menge_A")) * m_zaehlkonstante
                            Else
                                dr("menge") = (dr("menge_E") - dr("menge_A"))
                            End If

                        ElseIf dr("art") = "LA" Then
                            If m_zaehlkonstante <> 0 Then
                                dr("menge") = (dr("menge_A") - dr("menge_E")) * m_zaehlkonstante
                            Else
                                dr("menge") = (dr("menge_A") - dr("menge_E"))
                            End If

                        End If
                    ElseIf ((dr("menge_e")) > 0) AndAlso ((dr("menge_A") = 0)) Then
                        ' When menge_A is 0, only ZD rows are recomputed, so menge becomes menge_E
                        ' alone, times the constant. LA rows keep their stored menge.
                        If dr("art") = "ZD" Then
                            If m_zaehlkonstante <> 0 Then
                                dr("menge") = (dr("menge_E") - dr("menge_A")) * m_zaehlkonstante
                            Else
                                dr("menge") = (dr("menge_E") - dr("menge_A"))
                            End If
                        End If
                    End If

                    ' _artikel totals menge per artikel_id over all rows. Removing and re-adding
                    ' the key replaces the running sum. For example, two rows of article 7 with
                    ' 100 and 50 give 150.
                    If _artikel.ContainsKey(dr("artikel_id")) Then
                        Dim val = _artikel(dr("artikel_Id"))
                        _artikel.Remove(dr("artikel_id"))
                        _artikel.Add(dr("artikel_Id"), dr("menge") + val)
                    Else
                        _artikel.Add(dr("artikel_Id"), dr("menge"))
                    End If
                Next

                ' _artvAr keeps the first menge for each vartikel. _artArtv keeps the menge of an
                ' article only when an earlier row, or the same row, referenced it as vartikel.
                ' _artikelAndSumme holds totals per article or per vartikel.
                Dim _artvAr As New Dictionary(Of Integer, String)
                Dim _artArtv As New Dictionary(Of Integer, String)
                Dim _artikelAndSumme As New Dictionary(Of Integer, Double)

                ' These three totals collect the menge of vmenge 1 rows by wiso. The query wraps
                ' wiso in parentheses, which is why the values are compared as "(S)" and "(W)".
                Dim IO_L_F As Double
                Dim IO_L_S As Double
                Dim IO_L_W As Double

                Dim val1 As Double
                ' The distribution below runs only when mengeZDBerrechnen is False. When it is
                ' True, the quantities computed above stay as they are.
                If Not mengeZDBerrechnen Then
                    For Each r As DataRow In dt.Rows

                        'verbrauche aufsummieren eine ebene höher ablesepunkt im menü 
                        If r("vmenge") = 1 Then
                            If IsDBNull(r("vartikel")) OrElse r("vartikel") = 0 Then
                                If _artikelAndSumme.ContainsKey(r("artikel_id")) Then
                                    val1 = _artikelAndSumme(r("artikel_id")) + r("menge")
                                    _artikelAndSumme.Remove(r("artikel_id"))
                                    _artikelAndSumme.Add(r("artikel_id"), val1)
                                Else
                                    _artikelAndSumme.Add(r("artikel_id"), r("menge"))
                                End If
                            Else
                                If Not _artikelAndSumme.ContainsKey(r("vartikel")) Then
                                    ' A row with a vartikel takes the _artikel total of that
                                    ' vartikel article. If no row holds that article, the
                                    ' dictionary lookup throws, and the outer catch handles it.
                                    _artikelAndSumme.Add(r("vartikel"), _artikel(r("vartikel")))
                                End If

                            End If

                            If IsDBNull(r("wiso")) OrElse r("wiso") = String.Empty Then
                                IO_L_F += r("menge")
                            ElseIf r("wiso") = "(S)" Then
                                IO_L_S += r("menge")
                            ElseIf r("wiso") = "(W)" Then
                                IO_L_W += r("menge")
                            End If
                        End If

                        'ist die Spalte leer ?
                        If Not IsDBNull(r("vartikel")) Then
                            If r("vartikel") <> 0 Then
                                ' Only the first row for each vartikel is stored. Later rows never
                                ' overwrite it.
                                If Not _artvAr.ContainsKey(r("vartikel")) Then
                                    _artvAr.Add(r("vartikel"), r("menge"))
                                End If
                            End If
                        End If

                        If _artvAr.ContainsKey(r("artikel_id")) AndAlso Not _artArtv.ContainsKey(r("artikel_id")) Then
                            _artArtv.Add(r("artikel_id"), r("menge"))
                        End If
                        Dim _posnr As Integer = r("posnr")
                    Next
                    Dim real_value As Double
                    'Verbrauche Berechnen bei aufsummierten Zählern
                    For Each r As DataRow In dt.Rows
                        r("tagdif") = DateDiff(DateInterval.Day, r("zeitvon"), r("zeitbis")) + 1
                        If ((r("menge_E")) > 0) AndAlso ((r("menge_A") > 0)) Then
                            If r("art") = "ZD" Then
                                If m_zaehlkonstante <> 0 Then
                                    r("menge") = (r("menge_E") - r("menge_A")) * m_zaehlkonstante
                                Else
                                    r("menge") = (r("menge_E") - r("menge_A"))
                                End If

                            ElseIf r("art") = "LA" Then
                                If m_zaehlkonstante <> 0 Then
                                    r("menge") = (r("menge_A") - r("menge_E")) * m_zaehlkonstante
                                Else
                                    r("menge") = (r("menge_A") - r("menge_E"))
                                End If

                            End If
                        End If
                        ' real_value is chosen by the row's wiso. A row without wiso uses the
                        ' plain total, or the S and W totals when the plain total is 0. For
                        ' example, S 200 and W 300 with F 0 gives 500, and S 200 alone gives 200.
                        ' A wiso other than these keeps the previous row's real_value.
                        If IsDBNull(r("wiso")) OrElse r("wiso") = String.Empty Then
                            If IO_L_F = 0 Then
                                If IO_L_S <> 0 AndAlso IO_L_W <> 0 Then
                                    real_value = IO_L_S + IO_L_W
                                ElseIf IO_L_S = 0 Then
                                    If IO_L_W = 0 Then
                                        real_value = 0
                                    Else
                                        real_value = IO_L_W
                                    End If

                                Else
                                    real_value = IO_L_S

                                End If
                            Else
                                real_value = IO_L_F
                            End If
                        ElseIf r("wiso") = "(S)" Then
                            real_value = IO_L_S
                        ElseIf r("wiso") = "(W)" Then
                            real_value = IO_L_W
                        End If

                        If Not IsDBNull(r("vartikel")) Then
                            'Prüfung, ob es evt. unter Zusammenfassung geht 

                            If _artikelAndSumme.ContainsKey(r("vartikel")) Then
                                real_value = _artikelAndSumme(r("vartikel"))
                            End If
                        End If

                        ' ZM takes the row's share of the days. For example, real_value 3650,
                        ' m_tagDIF 365 and tagdif 31 give 310.
                        If r("art") = "ZM" Then
                            If m_tagDIF <> r("tagdif") Then
                                r("menge") = (real_value / m_tagDIF) * r("tagdif")
                            Else
                                r("menge") = real_value
                            End If

                        ElseIf r("art") = "ME" Then
                            ' ME rows in kW keep their menge. Other ME rows are scaled by days, or
                            ' take real_value when they have a non-zero vartikel.
                            If r("mengeneinheit") <> "kW" Then
                                If r("tagdif") = 365 Then
                                    If Not IsDBNull(r("vartikel")) Then
                                        If r("vartikel") <> 0 Then
                                            r("menge") = real_value

                                        End If
                                    End If

                                Else
                                    If r("vmenge") <> 1 AndAlso r("tagdif") <> m_tagDIF Then
                                        r("menge") = (real_value / m_tagDIF) * r("tagdif")
                                    Else
                                        If Not IsDBNull(r("vartikel")) Then
                                            If r("vartikel") <> 0 Then
                                                r("menge") = real_value

                                            End If
                                        End If
                                    End If
                                End If

                            End If
                        ElseIf r("art") = "TA" Then
                            ' For TA, the product divided by m_tagDIF gives tagdif itself, for
                            ' example 31. MO and JA scale m_MonDif and m_JahrDif by tagdif /
                            ' m_tagDIF. For example, 12 * 31 / 365 is about 1.019.
                            r("menge") = (m_tagDIF * r("tagdif")) / m_tagDIF
                        ElseIf r("art") = "MO" Then
                            r("menge") = (m_MonDif * r("tagdif")) / m_tagDIF
                        ElseIf r("art") = "JA" Then
                            r("menge") = (m_JahrDif * r("tagdif")) / m_tagDIF
                        End If
                        ' These vartikel rules run last, so they override the kind-based value.
                        ' With 365 days, the _artArtv value is scaled and the _artikelAndSumme
                        ' value is used unscaled. With any other day count, it is the other way
                        ' round.
                        If Not IsDBNull(r("vartikel")) Then
                            If _artArtv.ContainsKey(r("vartikel")) Then
                                If r("tagdif") = 365 Then
                                    r("menge") = (_artArtv(r("vartikel")) / m_tagDIF) * r("tagdif")
                                Else
                                    r("menge") = _artArtv(r("vartikel"))
                                End If


                            Else
                                If r("vartikel") <> 0 Then
                                    If _artikelAndSumme.ContainsKey(r("vartikel")) Then
                                        If r("tagdif") = 365 Then
                                            r("menge") = _artikelAndSumme(r("vartikel"))
                                        Else
                                            r("menge") = (_artikelAndSumme(r("vartikel")) / m_tagDIF) * r("tagdif")
                                        End If

                                    End If
                                End If
                            End If
                        End If

                    Next
                End If

                ' Article summing runs only when the policy's GroupLevel is below 9999 and
                ' m_neuanlageArtikelAufsummierung is set.
                If m_secPolicyArtikelaufsummierung.GroupLevel < 9999 Then
                    If m_neuanlageArtikelAufsummierung = True Then

                        BerechnungArtikelaufsummierung(dt)


                    End If
                End If


                'Gesamtsummen bei Bedarf aufsummieren
                BerechneGesamtsummen()

                For Each r As DataRow In dt.Rows
                    If r("art") = "LA" Then
                    End If
                Next

            Else

                'Berechnung des umzulegenden Verbrauches bei Submodell
                Dim dt As DataTable = DirectCast(dgVerbrauch.DataSource, DataTable)
                ' If several rows have vmenge 1, the last one wins.
                Dim umzulegenderverbrauch As Double = 0
                For Each r As DataRow In dt.Rows
                    If r("vmenge") = 1 Then
                        umzulegenderverbrauch = r("menge")
                    End If
                Next
                'verteilen des umzulegenden Verbrauches innerhalb der Einlagerungen 
                If umzulegenderverbrauch > 0 Then
                    ' This looks up the submodel meter's entry for the period typed into the form.
                    Dim sqlG As String = "select * from t_em_verbrauch where zaehler_id=" & m_SubZaehlerID &
                    " and zeit_von='" & EMMain.DateToString(tbZeitraumVon.Text) & "'" & vbNewLine
                    sqlG &= "and zeit_bis='" & EMMain.DateToString(tbZeitraumBis.Text) & "' "

                    Dim dtG As DataTable = m_datasource.RunQuery(sqlG)
                    Dim Groeße As Double = 0
                    If dtG.Rows.Count > 0 Then
                        Dim drZE As DataRow = dtG.Rows(0)
                        ' Groeße is gmkonetto per gmeh of the first match, and stays 0 when there
                        ' is none. For example, 500 / 1000 gives 0.5.
                        Groeße = drZE("gmkonetto") / drZE("gmeh")
                    End If

                    For Each r As DataRow In dt.Rows
                        If r("VMenge") = 1 Then
                            r("menge") = umzulegenderverbrauch
                            ' A single row keeps its price, rounded by FormatNumber to 6 decimals.
                            ' When there are several rows, the vmenge 1 row gets price 0, and each
                            ' other row gets menge 1 and price Groeße times the quantity. For
                            ' example, 0.5 * 400 gives 200.
                            If dt.Rows.Count = 1 Then
                                r("preis") = FormatNumber(r("preis"), 6)
                            Else
                                r("preis") = 0
                            End If


                        Else
                            r("menge") = 1
                            r("preis") = FormatNumber(Groeße * umzulegenderverbrauch, 6)
                        End If
                    Next
                    ' Totals are recomputed only when there was a quantity to distribute.
                    BerechneGesamtsummen()
                End If
            End If

            ' The save button is enabled only with write permission, and only after the ordinary
            ' or submodel path has finished.
            If m_secPolicy.AllowWrite Then
                cmdSave.Enabled = True
            End If
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FVerbrauchEdit), "Fehler " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Datum anhand eines Strings erstellen
    ''' Format : Yyyymmdd
    ''' </summary>
    Private Function DateFromString(DateStr As String) As Date?
        ' An empty input returns Nothing. Because VB compares a Nothing string as equal to
        ' String.Empty, a Nothing input also returns Nothing.
        If Not DateStr = String.Empty Then
            Try
                ' Mid is 1-based, so characters 1-4 give the year, 5-6 the month and 7-8 the day.
                ' A non-numeric, too short or out-of-range part throws, and the empty catch then
                ' falls through to Nothing.
                Dim DateRet As New Date(CType(Mid(DateStr, 1, 4), Integer), CType(Mid(DateStr, 5, 2), Integer), CType(Mid(DateStr, 7, 2), Integer))
                Return DateRet
            Catch ex As Exception
                'nix tun

            End Try
        End If
        ' Because the return type is Date?, Nothing here means no value, not Date.MinValue.
        Return Nothing
    End Function

End Class
