' Event handlers and one helper for the consumption grid dgVerbrauch. When a quantity cell
' changes, the other rows of the same article are rebalanced from running totals, and the change
' ends in BerechneGesamtsummen. BerechnungArtikelaufsummierung sets summing rows to the quantity
' or cost total of their assigned articles, which it reads through m_datasource for the current
' m_tarifID. The other handlers show the context menu and tooltips, format the image and price
' cells, save on Enter and suppress grid data errors. Several handlers check m_secPolicy before
' they allow writing or reformatting.
Imports System.Globalization
Imports TORTERIO.XMLStructure
Imports TORTERIO

Partial Public Class FVerbrauchEdit
    Inherits UserControlEx

    'Datasource mit den übergebenen Daten

    Private Sub BerechnungArtikelaufsummierung(ByRef dt As DataTable)
        ' Each row whose cntaufsummieren is above 0 gets a new menge: the sum of the quantities or
        ' costs of the articles assigned to it. An error in any row stops the rest of the loop and
        ' is logged.
        Try
            For Each dr As DataRow In dt.Rows
                If dr("cntaufsummieren") > 0 Then
                    ' Loads the assignments for this tariff and row article. Each assigned article
                    ' id maps to "Menge" (sum its quantity) or "Kosten" (sum its total price).
                    Dim sql As String = "select * from t_em_artikelaufsummierungen where tarifrefid=" & m_tarifID.ToString & " and artikelrefID=" & CInt(dr("artikel_id")).ToString
                    Dim dtartikel As DataTable = m_datasource.RunQuery(sql)
                    Dim dictartikel As New Dictionary(Of String, String)
                    For Each dr2 As DataRow In dtartikel.Rows
                        ' If an assigned article id appears twice, the first mapping is kept.
                        If Not dictartikel.ContainsKey(dr2("zugewArtikelId")) Then
                            dictartikel.Add(dr2("zugewArtikelId"), dr2("mengeKosten"))
                        End If
                    Next

                    Dim faktor As Double = 0
                    ' Finds the tariff price row whose preis times preisfaktor equals this row's
                    ' price. Stored comma decimals become points, and the row price is written in
                    ' invariant culture so both sides use a point. For example, preis "2,5" and
                    ' preisfaktor "1,2" match a row price of 3.
                    Dim sqltarifpreise As String = "select * from t_em_tarif_preise where artikel_id=" & CInt(dr("artikel_id")).ToString & _
" and  convert(float,replace(preis,',','.'))* convert(Float,replace(preisfaktor,',','.'))=" & CDbl(dr("preis")).ToString(CultureInfo.InvariantCulture)
                    Dim dttarifpreise As DataTable = m_datasource.RunQuery(sqltarifpreise)
                    If dttarifpreise.Rows.Count > 0 Then
                        ' The factor comes from the first match only. With no match it stays 0,
                        ' and costs are then added without scaling.
                        faktor = dttarifpreise.Rows(0)("preisfaktor")
                    End If
                    Dim summe As Double = 0
                    ' Scans every row of the table, the summing row included. For example, A
                    ' mapped to Menge with menge 4 and B mapped to Kosten with gesamtpreis 10 and
                    ' factor 1.5 give 4 + 15 = 19.
                    For Each dr2 As DataRow In dt.Rows
                        If dictartikel.ContainsKey(dr2("artikel_id")) Then
                            If dictartikel(dr2("artikel_id")) = "Menge" Then
                                summe += dr2("menge")
                            ElseIf dictartikel(dr2("artikel_id")) = "Kosten" Then
                                If faktor <> 0 Then
                                    summe += dr2("gesamtpreis") * faktor
                                Else
                                    summe += dr2("gesamtpreis")
                                End If
                            End If
                        End If
                    Next
                    dr("menge") = summe

                End If

            Next
        Catch ex As Exception
            LogHandler.ShowError(GetType(FVerbrauchEdit), "Fehler " & ex.Message, ex)
        End Try

    End Sub

    Private Sub dgVerbrauch_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles dgVerbrauch.MouseClick
        ' The context menu opens only on a right click and only when the user may write. It
        ' appears 5 pixels below the pointer.
        If e.Button = Windows.Forms.MouseButtons.Right AndAlso m_secPolicy.AllowWrite Then
            cms.Show(Me.dgVerbrauch, e.X, e.Y + 5)
        End If
    End Sub

    Private Sub dgVerbrauch_CellMouseEnter(sender As Object, e As DataGridViewCellEventArgs) Handles dgVerbrauch.CellMouseEnter
        Try
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
                ' The image column's tooltip shows the original article description. Any error
                ' here is silently ignored.
                If dgVerbrauch.Columns(e.ColumnIndex).Name = "colImgArtikelOrig" Then
                    dgVerbrauch.Rows(e.RowIndex).Cells(e.ColumnIndex).ToolTipText = dgVerbrauch.Rows(e.RowIndex).Cells("colArtikelbezOriginal").Value
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub dgVerbrauch_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs)
        Try
            Dim vond As DateTime = CDate(tbZeitraumVon.Text)
            Dim bisd As DateTime = CDate(tbZeitraumBis.Text)
            ' Dates are parsed first, so an unreadable period aborts the whole recalculation,
            ' including BerechneGesamtsummen, and the Catch reports it. One day is added so
            ' the end date counts as inclusive: 01.01. to 31.03. gives DateDiff up to 01.04. = 3
            ' months.
            m_MonDif = DateDiff(DateInterval.Month, vond, bisd.AddDays(1))

            ' Header cells (index -1) skip the balancing but still enable saving and recompute
            ' totals.
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
                Dim row As DataGridViewRow = dgVerbrauch.Rows(e.RowIndex)

                If dgVerbrauch.Columns(e.ColumnIndex).Name = "colMenge" Then
                    Dim Menge As Double = CType(row.Cells("colMenge").Value, Double)
                    Dim dt As DataTable = CType(dgVerbrauch.DataSource, DataTable)
                    Dim dictmenge As New Dictionary(Of Integer, Double)
                    Dim dictanzahl As New Dictionary(Of Integer, Integer)
                    ' First pass: dictmenge sums the quantity per article and dictanzahl counts
                    ' rows per article. For example, two rows of article 7 with 3 and 5 give
                    ' dictmenge(7) = 8 and dictanzahl(7) = 2.
                    For Each dr As DataRow In dt.Rows
                        Dim menge2 As Double
                        If dictmenge.ContainsKey(dr("artikel_id")) Then
                            menge2 = dictmenge(dr("artikel_Id"))
                            dictmenge.Remove(dr("artikel_id"))
                            dictmenge.Add(dr("artikel_Id"), dr("menge") + menge2)
                        Else
                            dictmenge.Add(dr("artikel_Id"), dr("menge"))
                        End If
                        Dim anzahl As Integer
                        If dictanzahl.ContainsKey(dr("artikel_id")) Then
                            anzahl = dictanzahl(dr("artikel_Id"))
                            dictanzahl.Remove(dr("artikel_id"))
                            dictanzahl.Add(dr("artikel_Id"), 1 + anzahl)
                        Else
                            dictanzahl.Add(dr("artikel_Id"), 1)
                        End If


                    Next
                    Dim mondemand As Double = 0
                    Dim monKabeltrassen As Double = 0
                    Dim monInstallation As Double = 0
                    Dim dictanzahlArtikelNachVartikel As New Dictionary(Of Integer, Integer)
                    Dim dictmengenArtikel As New Dictionary(Of Integer, Double)
                    For Each dr As DataRow In dt.Rows
                        ' Second pass. Rows with vmenge 1 add to dictmengenArtikel under their own
                        ' article, or, if linked by vartikel, seed that key once with the vartikel
                        ' article's first-pass total. They also split their quantity into
                        ' installation (empty wiso), Kabeltrassen "(S)" and demand "(W)".
                        If dr("vmenge") = 1 Then
                            If IsDBNull(dr("vartikel")) OrElse dr("vartikel") = 0 Then
                                If dictmengenArtikel.ContainsKey(dr("artikel_id")) Then
                                    Dim aktueleMenge As Double = dictmengenArtikel(dr("artikel_id")) + dr("menge")
                                    dictmengenArtikel.Remove(dr("artikel_id"))
                                    dictmengenArtikel.Add(dr("artikel_id"), aktueleMenge)
                                Else
                                    dictmengenArtikel.Add(dr("artikel_id"), dr("menge"))
                                End If
                            Else
                                If Not dictmengenArtikel.ContainsKey(dr("vartikel")) Then
                                    ' Fails with a key error, caught below, if the vartikel
                                    ' article has no row in the table.
                                    dictmengenArtikel.Add(dr("vartikel"), dictmenge(dr("vartikel")))
                                End If
                            End If
                            If IsDBNull(dr("wiso")) OrElse dr("wiso") = String.Empty Then
                                monInstallation += dr("menge")
                            ElseIf dr("wiso") = "(S)" Then
                                monKabeltrassen += dr("menge")
                            ElseIf dr("wiso") = "(W)" Then
                                mondemand += dr("menge")
                            End If
                        ElseIf dictmengenArtikel.ContainsKey(dr("artikel_id")) Then
                            Dim aktueleMenge As Double = dictmengenArtikel(dr("artikel_id")) + dr("menge")
                            dictmengenArtikel.Remove(dr("artikel_id"))
                            dictmengenArtikel.Add(dr("artikel_id"), aktueleMenge)
                        Else
                            dictmengenArtikel.Add(dr("artikel_id"), dr("menge"))
                        End If


                        ''Erst Hochzählen, wenn ein mal hochgezählt wird, wird im naächsten Schritt nachberechnet 
                        If Not IsDBNull(dr("vartikel")) AndAlso dr("vartikel") <> 0 Then
                            ' Counts, per vartikel, the linked rows whose article occurs more than
                            ' once. The third pass only uses the vartikel total when this count is
                            ' below 3.
                            If dictanzahl(dr("artikel_id")) > 1 Then

                                If dictanzahlArtikelNachVartikel.ContainsKey(dr("vartikel")) Then
                                    Dim wert As Integer = dictanzahlArtikelNachVartikel(dr("vartikel"))
                                    dictanzahlArtikelNachVartikel.Remove(dr("vartikel"))
                                    dictanzahlArtikelNachVartikel.Add(dr("vartikel"), wert + 1)
                                Else
                                    dictanzahlArtikelNachVartikel.Add(dr("vartikel"), 1)
                                End If
                            End If

                        End If

                    Next
                    ''Wenn eine Menge unter Installation eingegeben wird, muss automatisch in Demand und 
                    ''Kabeltrassen sowie auch in der Stammoerson der Wert 0 eingetragen werden
                    If monInstallation = 0 Then
                        ' For example, Kabeltrassen 2 and demand 3 with no installation give
                        ' installation 5.
                        If monKabeltrassen <> 0 OrElse mondemand <> 0 Then
                            monInstallation = monKabeltrassen + mondemand
                        End If
                    End If
                    ' The value just entered. Other rows of the same article receive a total minus
                    ' this value.
                    Dim wertmen As Double = CType(row.Cells("colMenge").Value, Double)

                    ' The article is read from the bound row, not the grid cell.
                    Dim artikelnr As Integer = CType(CType(row.DataBoundItem, DataRowView)("Artikel_ID"), Integer)
                    Dim letzteposnr As Integer = 0
                    For Each dr As DataRow In dt.Rows

                        ' Third pass: only rows of the edited article whose quantity differs from
                        ' the entered value are changed, so the edited row normally keeps its
                        ' value.
                        If dr("artikel_id") = artikelnr Then
                            If dr("menge") <> row.Cells("colMenge").Value Then
                                ' Linked rows get the remainder of the vartikel total. For
                                ' example, total 10 with 4 entered gives 6.
                                If Not IsDBNull(dr("vartikel")) AndAlso dictanzahlArtikelNachVartikel.ContainsKey(dr("vartikel")) AndAlso dictanzahlArtikelNachVartikel(dr("vartikel")) < 3 Then
                                    If IsDBNull(dr("wiso")) OrElse dr("wiso") = String.Empty Then
                                        If dr("vartikel") <> 0 Then
                                            dr("menge") = dictmengenArtikel(dr("vartikel")) - wertmen
                                        Else
                                            dr("menge") = monInstallation - wertmen
                                        End If

                                    ElseIf dr("wiso") = "(S)" Then
                                        dr("menge") = dictmengenArtikel(dr("vartikel")) - wertmen
                                    ElseIf dr("wiso") = "(W)" Then
                                        dr("menge") = dictmengenArtikel(dr("vartikel")) - wertmen
                                    End If

                                ElseIf dr("artikel_id") = artikelnr AndAlso dr("menge") <> row.Cells("colMenge").Value Then

                                    ' Rows without usable link counts are balanced by period. An
                                    ' "MO" row with 3 months and 1 entered gets 2; a "JA" row uses
                                    ' m_JahrDif.
                                    If dictanzahlArtikelNachVartikel.Count = 0 OrElse IsDBNull(dr("vartikel")) OrElse Not dictanzahlArtikelNachVartikel.ContainsKey(dr("vartikel")) Then
                                        If dr("art") = "MO" Then
                                            dr("menge") = m_MonDif - wertmen
                                        ElseIf dr("art") = "JA" Then
                                            dr("menge") = m_JahrDif - wertmen

                                        ElseIf dr("mengeneinheit") <> "kW" AndAlso dr("vmenge") <> 1 AndAlso dr("posnr") - letzteposnr = 1 Then
                                            If IsDBNull(dr("wiso")) OrElse dr("wiso") = String.Empty Then
                                                ' An installation row is balanced only if its
                                                ' article appears at most twice.
                                                If dictanzahl(dr("artikel_id")) <= 2 Then
                                                    dr("menge") = monInstallation - wertmen
                                                End If
                                            ElseIf dr("wiso") = "(S)" Then
                                                dr("menge") = monKabeltrassen - wertmen
                                            ElseIf dr("wiso") = "(W)" Then
                                                dr("menge") = mondemand - wertmen
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If

                        ' Tracks the previous row in table order, so the posnr check depends on
                        ' row order rather than sort order.
                        letzteposnr = dr("posnr")
                    Next
                End If

            End If
            ' Saving is enabled on any handled change, but only with write permission.
            If m_secPolicy.AllowWrite Then
                cmdSave.Enabled = True
            End If
            BerechneGesamtsummen()
        Catch ex As Exception
            LogHandler.ShowError(GetType(FVerbrauchEdit), "Fehler " & ex.Message, ex)
        End Try
    End Sub

    Private Sub dgVerbrauch_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles dgVerbrauch.KeyPress
        Try
            ' Enter saves the data immediately, and the key is marked as handled.
            If e.KeyChar = vbCr Then

                e.Handled = True
                speichern()

            End If
        Catch ex As Exception
            ' Save errors are shown in a plain message box rather than through LogHandler.
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub dgVerbrauch_DataError(sender As Object, e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgVerbrauch.DataError
        ' Conversion and format errors from the grid are swallowed without a dialog or exception.
        e.ThrowException = False
        e.Cancel = True

    End Sub

    Private Sub dgVerbrauch_ColumnHeaderMouseClick(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgVerbrauch.ColumnHeaderMouseClick
        ' After a header click, the grid is reformatted only for users whose GroupLevel is at most
        ' 100.
        If m_secPolicy.GroupLevel <= 100 Then

            FormatGrid()

        End If

    End Sub

    Private Sub dgVerbrauch_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles dgVerbrauch.CellFormatting
        Try
            If dgVerbrauch.Columns(e.ColumnIndex).Name = "colImgArtikelOrig" Then
                ' A search icon marks rows whose current description differs from the original.
                If dgVerbrauch.Item("colArtikelbezOriginal", e.RowIndex).Value <> dgVerbrauch.Item("colArtikelbez", e.RowIndex).Value Then
                    e.Value = My.Resources.search
                End If

            End If
            If dgVerbrauch.Columns(e.ColumnIndex).Name = "colPreis" Then
                ' Non-empty, non-zero prices are shown with six decimals; for example, 1.5 becomes
                ' 1.500000 in the current culture's format. Errors such as DBNull values or header
                ' indexes are ignored.
                If e.Value.ToString <> String.Empty Then
                    If e.Value <> 0 Then
                        e.Value = FormatNumber(e.Value, 6)
                    End If
                End If

            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
