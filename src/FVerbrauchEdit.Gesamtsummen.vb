' Computes the summary figures and column layout for the consumption grid, whose DataSource is
' cast to a DataTable on every pass. BerechneGesamtsummen walks the rows, writes 0 into empty
' Menge cells, and fills the total labels and m_mengeBrutto. For stock rows (art "LA") it also
' writes the derived unit price back into each such row's preis.
' BerechnungGesamtmengeSpaltenEinAusblenden sums m_gesVmenge and shows grid columns only when some
' row needs them. AbfrageZustand counts the stored consumption records for m_EbbID and m_ZaehlerId
' and may set m_zstandaend.
Imports TORTERIO.XMLStructure
Imports CommonUIControls
Partial Public Class FVerbrauchEdit
        Inherits UserControlEx
#Region "Variablen"

#End Region

#Region "Berechnungen"
    ''' <summary>
    ''' Totals the grid rows into the summary labels. If any row has art "LA", the stock-billing
    ''' branch fills the labels instead. Errors are reported in a message box, so labels may be left
    ''' partly updated.
    ''' </summary>
    Private Sub BerechneGesamtsummen()
        Try

            Dim gesamtpreis As Double = 0
            Dim gesMwst As Double = 0
            Dim gesMenge As Double = 0
            ' FoVergleich, meVergelich and meinheit_tarif keep the values of the last row whose
            ' Mengeneinheit_Tarif is not null.
            Dim FoVergleich As Double = 0
            Dim meVergelich As String = ""
            Dim meinheit_tarif As String = ""
            Dim LagerAbrechnung As Boolean = False
            Dim MengeA As Double = 0
            Dim PreisA As Double = 0
            Dim MengeE As Double = 0
            Dim BetragLager As Double = 0
            Dim MwstLager As Double = 0

            For Each oDatarow As DataRow In CType(dgVerbrauch.DataSource, DataTable).Rows
                If IsDBNull(oDatarow("Menge")) Then
                    oDatarow("Menge") = 0
                End If
                ' MeFaktor scales each line, e.g. Menge 10, Preis 0.5, MeFaktor 2 adds 10 to the
                ' net total.
                gesamtpreis += oDatarow("Menge") * oDatarow("Preis") * oDatarow("MeFaktor")
                ' Rows with mwst of 1 or less add no tax; with mwst 19 the row above adds 10 * 19
                ' / 100 = 1.9.
                If oDatarow("mwst") > 1 Then
                            gesMwst += oDatarow("Menge") * oDatarow("Preis") * oDatarow("mwst") * oDatarow("MeFaktor") / 100
                        End If
                        If oDatarow("VMenge") = 1 Then
                            gesMenge += oDatarow("Menge")
                        End If
                If Not IsDBNull(oDatarow("Mengeneinheit_Tarif")) Then
                    FoVergleich = oDatarow("fo_vergleich")
                    meinheit_tarif = oDatarow("Mengeneinheit_Tarif")
                    meVergelich = oDatarow("me_vergleich")
                End If
                ' Each LA row overwrites MengeA, PreisA, MengeE, BetragLager and MwstLager, so
                ' with several LA rows the last one decides.
                If oDatarow("art") = "LA" Then
                    LagerAbrechnung = True
                    MengeA = CDbl(oDatarow("menge_a"))
                    If MengeA = 0 Then
                        MengeA = CDbl(oDatarow("menge"))
                    End If
                    ' On a first consumption the price comes from tbLagerErstpreis. When the box
                    ' is empty it is seeded from preis_a so later runs read the box, or PreisA is
                    ' 1 if preis_a is empty.
                    If m_ErstVerbrauch Then
                        If tbLagerErstpreis.Text = String.Empty Then
                            If oDatarow("preis_a").ToString <> String.Empty Then
                                PreisA = CDbl(oDatarow("preis_a"))
                                tbLagerErstpreis.Text = CStr(oDatarow("preis_a"))
                            Else
                                PreisA = 1

                            End If

                        Else
                            PreisA = CDbl(tbLagerErstpreis.Text)
                        End If
                    Else
                        PreisA = CDbl(oDatarow("preis"))
                        PreisA = CDbl(oDatarow("preis_a"))
                    End If

                    MengeE = CDbl(oDatarow("menge_e"))
                    ' Uses the row's menge_a rather than the fallback MengeA, e.g. PreisA 0.2 and
                    ' menge_a 100 give a net stock amount of 20.
                    BetragLager = CDbl(PreisA * oDatarow("menge_a")) 'nett
                    MwstLager = CDbl(oDatarow("mwst"))

                End If

            Next

            If Not LagerAbrechnung Then  'nur bei Normalbuchungen Verbrauch füllen

                lbMenge.Text = FormatNumber(gesMenge, 3) & " " & meinheit_tarif
                ' Multiplying and dividing by FoVergleich cancel out, so the unit price is
                ' gesamtpreis / gesMenge, e.g. 10 / 20 = 0.5.
                lbPreis.Text = FormatNumber(gesamtpreis / (gesMenge * FoVergleich) * FoVergleich, 6)
                lbNettobetrag.Text = FormatNumber(gesamtpreis, 2)
                lbMwst.Text = FormatNumber(gesMwst, 2)
                lbMengeBrutto.Text = FormatNumber(gesMenge * FoVergleich, 3) & " " & meVergelich
                ' The value is parsed back from the formatted text, so m_mengeBrutto holds the
                ' figure rounded to three decimals.
                m_mengeBrutto = CDbl(FormatNumber(gesMenge * FoVergleich, 3))

                lbBruttoPreis.Text = FormatNumber((gesMwst + gesamtpreis) / (gesMenge * FoVergleich), 6)
                lbBruttoGes.Text = FormatNumber(gesMwst + gesamtpreis, 2)
            Else

                Dim gesamtbetrag As Double = 0
                Dim gesNetto As Double = 0
                Dim gesAllMwst As Double = 0
                Dim briefkostenVersendet As Boolean = False


                For Each oDtRow As DataRow In CType(dgVerbrauch.DataSource, DataTable).Rows
                    If oDtRow("art") <> "LA" Then
                        If oDtRow("vmenge") = 1 Then
                            gesNetto += oDtRow("menge") * oDtRow("preis")
                            ' Despite its name, gesamtbetrag sums quantities: menge_e plus menge
                            ' of each non-LA row with vmenge 1.
                            gesamtbetrag = gesamtbetrag + oDtRow("menge_e") + oDtRow("menge")
                            gesAllMwst += oDtRow("menge") * oDtRow("preis") * oDtRow("mwst") / 100
                        End If
                    Else

                        ' An LA row with menge_a 0 and a nonzero menge_e marks the letter-cost
                        ' case, which changes the quantity and the divisors below.
                        If oDtRow("menge_a") = 0 AndAlso oDtRow("menge_e") <> 0 Then
                            briefkostenVersendet = True

                        End If

                    End If
                Next
                ' Keeps the net of the non-LA rows before the stock amount is added, so the stock
                ' share can be isolated after rounding.
                Dim betrag_tmp As Double = gesNetto

                gesNetto = gesNetto + BetragLager

                If Not briefkostenVersendet Then
                    gesamtbetrag += MengeA
                End If
                lbMenge.Text = FormatNumber(gesamtbetrag - MengeE, 3) & " " & meinheit_tarif

                ' Example: gesNetto 30 + 20 = 50 over gesamtbetrag 100 gives 0.5. With MengeE 10
                ' the net label becomes 50 - 10 * 0.5 = 45.
                lbPreis.Text = FormatNumber(gesNetto / gesamtbetrag, 6)
                lbNettobetrag.Text = FormatNumber(gesNetto - MengeE * (CDbl(lbPreis.Text)), 2)

                ' Reads the rounded net label back, e.g. 45 - 30 = 15.
                Dim briefkosten As Double = CDbl(lbNettobetrag.Text) - betrag_tmp

                Dim PreisBrief As Double = 0

                ' The letter price spreads that share over MengeA - MengeE, or over MengeA in the
                ' letter-cost case. A zero divisor gives a price of 0, e.g. 15 / (40 - 10) = 0.5.
                If MengeA = 0 Then
                    PreisBrief = 0
                Else
                    If Not briefkostenVersendet Then
                        If MengeA - MengeE = 0 Then
                            PreisBrief = 0
                        Else
                            PreisBrief = FormatNumber(briefkosten / (MengeA - MengeE), 6)
                        End If
                    Else
                        PreisBrief = FormatNumber(briefkosten / MengeA, 6)
                    End If
                End If

                Dim mwstBrief As Double = 0
                If Not briefkostenVersendet Then
                    ' Example: (40 - 10) * 0.5 * 19 / 100 = 2.85, added to the tax of the non-LA
                    ' rows.
                    mwstBrief = (MengeA - MengeE) * PreisBrief * MwstLager / 100
                Else
                    mwstBrief = MengeA * PreisBrief * MwstLager / 100
                End If

                lbMwst.Text = FormatNumber(mwstBrief + gesAllMwst, 2)
                ' The gross quantity and gross price labels use the totals from the first pass,
                ' not the stock figures.
                lbMengeBrutto.Text = FormatNumber(gesMenge * FoVergleich, 3) & " " & meVergelich
                m_mengeBrutto = CDbl(FormatNumber(gesMenge * FoVergleich, 3))
                lbBruttoPreis.Text = FormatNumber((gesMwst + gesamtpreis) / (gesMenge * FoVergleich), 6)
                lbBruttoGes.Text = FormatNumber(mwstBrief + gesAllMwst + (gesNetto - MengeE * (CDbl(lbPreis.Text))), 2)

                ' Writes the same rounded unit price that the price label shows into every LA row.
                For Each oDtRow As DataRow In CType(dgVerbrauch.DataSource, DataTable).Rows
                    If oDtRow("Art") = "LA" Then
                        oDtRow("preis") = FormatNumber(gesNetto / gesamtbetrag, 6)
                    End If
                Next

            End If


        Catch ex As Exception
            MsgBox("Fehler beim berechnen der Gesamtsummen. " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Sub
    ''' <summary>
    ''' Sums m_gesVmenge over rows with VMenge 1 and sets each optional column visible only if at
    ''' least one row needs it.
    ''' </summary>
    Private Sub BerechnungGesamtmengeSpaltenEinAusblenden()
        Try

            Dim blUmrechnung As Boolean = False
            Dim sMe As String = ""
            Dim blZeitVon As Boolean = False
            Dim blZeitBis As Boolean = False
            Dim blArtikelOrig As Boolean = False

            ' Reset first, because the loop only adds.
            m_gesVmenge = 0
            For Each dtRow As DataRow In CType(dgVerbrauch.DataSource, DataTable).Rows
                If dtRow("VMenge") = 1 Then
                    m_gesVmenge += CDbl(dtRow("menge"))
                End If
                ' Conversion factors are compared as text between consecutive rows, so any change
                ' anywhere in the table shows colMeFaktor.
                If sMe <> String.Empty AndAlso sMe <> dtRow("mefaktor") Then
                    blUmrechnung = True
                End If
                sMe = dtRow("mefaktor")

                ' Both time columns are shown together if any row's zeitbis differs from the
                ' converted m_zeit_bis.
                If dtRow("zeitbis") <> DatumWandlungToDate(m_zeit_bis) Then
                    blZeitBis = True
                End If
                If dtRow("Artikelbezeichnung").ToString <> dtRow("ArtikelOriginalname").ToString Then
                    blArtikelOrig = True
                End If
                If dtRow("art").ToString = "LA" Then
                    ' Only touched when an LA row exists; otherwise the textbox keeps its current
                    ' visibility.
                    tbLagerErstpreis.Visible = m_ErstVerbrauch
                End If

                If Not IsDBNull(dtRow("wiso")) AndAlso dtRow("wiso") <> String.Empty Then
                    blZeitVon = True
                End If
            Next
            dgVerbrauch.Columns("colMeFaktor").Visible = blUmrechnung
            dgVerbrauch.Columns("colZeitVon").Visible = blZeitBis
            dgVerbrauch.Columns("colZeitBis").Visible = blZeitBis
            dgVerbrauch.Columns("colImgArtikelOrig").Visible = blArtikelOrig
            dgVerbrauch.Columns("colWiso").Visible = blZeitVon
        Catch ex As Exception
            MsgBox("Fehler beim berechnen der Gesamtmenge" & ex.Message, MsgBoxStyle.Exclamation)

        End Try

    End Sub

#End Region

#Region "LoadZustand"
    ''' <summary>
    ''' Returns True when the query runs and False with the exception text in ErrTxt. m_zstandaend
    ''' is set to "JA" for fewer than three records (zero, one or two) and is never reset here.
    ''' </summary>
    Private Function AbfrageZustand(ByRef ErrTxt As String) As Boolean
        Try
            Dim strsql As String = "SELECT vb_id " &
                " FROM T_EM_VERBRAUCH WHERE EBB_ID =" & m_EbbID & " AND zaehler_id=" & m_ZaehlerId
            Dim dt As DataTable = m_datasource.RunQuery(strsql)
            If dt.Rows.Count < 3 Then
                m_zstandaend = "JA"
            End If

            Return True

        Catch ex As Exception
            ErrTxt = ex.Message
        End Try
        Return False
    End Function

#End Region


End Class
