' Copies the prices of a tariff into the following year. The user picks a tariff from the tariff
' group passed to the constructor, and then a year. LoadDaten reads the price periods of each
' article of that tariff that cover the chosen year, keeps them in m_dt and shows them in the
' grid. Speichern walks m_dt and inserts each period again, shifted forward by one year and
' stamped with the current user and time. It depends on LoadDaten having filled m_dt first.
Imports TORTERIO

Public Class FPreismodellKopieren
    Private m_ds As TORTERIO.XMLStructure.TORTERIODataSource
    ''' <summary>
    ''' Rows of the last load. Speichern reads the rows to copy from here.
    ''' </summary>
    Private m_dt As DataTable
    ''' <summary>
    ''' Filters the tariffs offered in the combo and is written as gruppe on each copied price.
    ''' </summary>
    Private m_TarifGrp As Integer

    Public Sub New(ds As TORTERIO.XMLStructure.TORTERIODataSource, Tarifgrp As Integer)

        InitializeComponent()
        m_ds = ds
        m_TarifGrp = Tarifgrp
        ' Only the columns added in LoadStruktur are shown, not every column of the bound table.
        dgArtikel.AutoGenerateColumns = False
    End Sub

    Private Sub fPreismodellKopieren_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            LoadStruktur()
            LoadComboTarife()
            ' Attached only after the combo is filled, so a change of year reloads the grid only
            ' once the form has loaded.
            AddHandler tbJahrVon.ValueChanged, AddressOf tbJahr_ValueChanged
        Catch ex As Exception
            LogHandler.ShowError(GetType(FPreismodellKopieren), "Fehler beim Laden " & ex.Message, ex)
        End Try
    End Sub

    Private Sub LoadStruktur()
        Try


            BLL.FMCommon.AddTextboxColumnToDG(dgArtikel, "colArtikel", "Artikel", "artikelname", 10, 180, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            BLL.FMCommon.AddTextboxColumnToDG(dgArtikel, "colPreis", "Preis", "preis", 10, 60, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            ' Bound to the date columns that LoadDaten adds. The display text comes from
            ' dgArtikel_CellFormatting.
            BLL.FMCommon.AddDatumColumnToDG(dgArtikel, "colDatumVon", "Datum von", "zeit_von", 80, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)
            BLL.FMCommon.AddDatumColumnToDG(dgArtikel, "colDatumBis", "Datum bis", "zeit_bis", 80, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)

        Catch ex As Exception
            LogHandler.ShowError(GetType(FPreismodellKopieren), "Fehler beim Laden der Struktur " & ex.Message, ex)
        End Try
    End Sub

    Private Sub LoadDaten()
        Dim Sql As String
        Try
            Dim dt As DataTable
            ' The combo's ValueMember is tarif_id, so SelectedValue holds the tariff id.
            dt = Dblayer.GetArtikelByTarifID(m_ds, CInt(cmbTarifmodell.SelectedValue))
            dt.Columns.Add("preis")
            dt.Columns.Add("Zeit_Von")
            dt.Columns.Add("Zeit_bis")
            Dim dt_sp As DataTable
            ' Clone copies the column layout without any rows. Only articles that have a matching
            ' price are imported into it.
            dt_sp = dt.Clone
            ' ermittle die Preise
            For Each row As DataRow In dt.Rows
                Sql = "select * from t_em_tarif_preise where artikel_id=" & row("Artikel_id") & " and tarif_id=" & row("tarif_id") & vbCrLf
                ' Periods are compared by the first four characters of the stored text, which is
                ' the year. With year 2023, the period 202211010000 to 202303310000 matches
                ' because 2022 <= 2023 and 2023 >= 2023.
                Sql = Sql & "and ((left(zeit_von,4) <= '" & tbJahrVon.Value.ToString & "' and left(zeit_bis,4) >= '" & tbJahrVon.Value.ToString & "')" & vbCrLf
                ' An open-ended period, with no end, matches when it starts in or before the
                ' chosen year.
                Sql = Sql & " or ((ZEIT_BIS is null or len(ZEIT_BIS)= 0) and left(zeit_von,4) <='" & tbJahrVon.Value.ToString & "')) " & vbCrLf
                Dim dt_Preis As DataTable
                dt_Preis = m_ds.RunQuery(Sql)
                If dt_Preis.Rows.Count > 0 Then
                    ' The article row is overwritten and imported once per matching period. An
                    ' article with two matching periods therefore appears twice, and one with none
                    ' is left out.
                    For Each pr_row As DataRow In dt_Preis.Rows
                        With row
                            .Item("preis") = pr_row("preis")
                            If Not IsDBNull(pr_row("zeit_von")) AndAlso pr_row("zeit_von") <> String.Empty Then
                                ' Two zeros are appended before conversion. The result goes back
                                ' into the column added above.
                                .Item("zeit_von") = BLL.FMCommon.FromX14Date(pr_row("zeit_von").ToString & "00")
                            Else
                                .Item("zeit_von") = Nothing
                            End If
                            If Not IsDBNull(pr_row("zeit_bis")) AndAlso pr_row("zeit_bis") <> String.Empty Then
                                .Item("zeit_bis") = BLL.FMCommon.FromX14Date(pr_row("zeit_bis").ToString & "00")
                            Else
                                .Item("zeit_bis") = Nothing

                            End If
                        End With
                        dt_sp.ImportRow(row)
                    Next
                End If

            Next
            m_dt = dt_sp
            dgArtikel.DataSource = m_dt
        Catch ex As Exception
            LogHandler.ShowError(GetType(FPreismodellKopieren), "Fehler beim Laden der Daten " & ex.Message, ex)
        End Try
    End Sub
    Private Sub LoadComboTarife()
        Try
            cmbTarifmodell.DisplayMember = "tarifname"
            cmbTarifmodell.ValueMember = "tarif_id"
            ' DisplayMember and ValueMember are set before DataSource. This way any
            ' SelectedIndexChanged raised during binding already gets tarif_id as SelectedValue.
            cmbTarifmodell.DataSource = Dblayer.GetTarifByTarifgruppe(m_ds, m_TarifGrp)
        Catch ex As Exception
            LogHandler.ShowError(GetType(FPreismodellKopieren), "Fehler beim Befüllen der Combo " & ex.Message, ex)
        End Try
    End Sub

    Private Sub dgArtikel_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgArtikel.CellContentClick
        Try
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
                If dgArtikel.Columns(e.ColumnIndex).Name = "colDelete" Then
                    MsgBox("Wollen Sie die Einheit wirklich löschen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo)
                End If
            End If
        Catch ex As Exception
            LogHandler.ShowError(GetType(FPreismodellKopieren), "Fehler" & ex.Message, ex)
        End Try
    End Sub

    Private Sub dgArtikel_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgArtikel.CellValueChanged
        ' Any edit in the grid allows saving. Speichern disables the button again after a
        ' successful run.
        cmdSave.Enabled = True
    End Sub

    Private Sub tbJahr_ValueChanged(sender As Object, e As EventArgs)
        LoadDaten()
    End Sub

    Private Sub Speichern()
        Dim dValue As Date
        Dim dValue_bis As Date
        Try
            Dim zeit_bis As String
            zeit_bis = ""
            ' Each grid row may become one new price row. The loaded source rows are not changed.
            For Each row As DataRow In m_dt.Rows
                ' Rows without a start time cannot be shifted and are not copied.
                If IsDBNull(row("zeit_von")) Then Continue For
                Dim im As New BLL.InsertUpateManager(m_ds, "t_em_tarif_preise")
                im.AddDataParameter("gruppe", m_TarifGrp)
                im.AddDataParameter("artikel_id", row("artikel_id"))
                im.AddDataParameter("tarif_id", row("tarif_id"))
                im.AddDataParameter("preis", row("preis"))
                im.AddDataParameter("versorger_id", 0)
                im.AddDataParameter("zaehler_id", 0)

                ' Rows without zeit_von were skipped above, so every row here has a start time.
                dValue = CDate(row("zeit_von"))
                Dim zeit_von As String
                ' Shifted one year ahead and formatted like the stored text. For example,
                ' 15.03.2023 becomes 202403150000, and 29.02.2024 becomes 202502280000 because
                ' AddYears falls back to the last day of the month.
                zeit_von = dValue.AddYears(1).ToString("yyyyMMdd0000")
                im.AddDataParameter("zeit_von", zeit_von)
                If Not IsDBNull(row("zeit_bis")) Then
                    dValue_bis = CDate(row("zeit_bis"))
                    zeit_bis = dValue_bis.AddYears(1).ToString("yyyyMMdd0000")
                    im.AddDataParameter("zeit_bis", zeit_bis)
                End If
                im.AddDataParameter("UID", DRARALIOSecurityProvider.CurrentUser.ID)
                im.AddDataParameter("Datum_erfassung", Now)
                ' The insert runs only for rows with an end date. A row with a start but no end
                ' collects its parameters but inserts nothing.
                If Not IsDBNull(row("zeit_bis")) Then
                    im.PerformInsert()
                End If

            Next
            ' Shown once after the loop, however many rows were inserted.
            MsgBox("Speichern erfolgreich", MsgBoxStyle.Information)
            cmdSave.Enabled = False
        Catch ex As Exception
            LogHandler.ShowError(GetType(FPreismodellKopieren), "Fehler beim Speichern " & ex.Message, ex)
        End Try

    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        Speichern()
    End Sub

    Private Sub cmbTarifmodell_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbTarifmodell.SelectedIndexChanged
        ' Each tariff choice reloads the grid for the year currently set.
        LoadDaten()
    End Sub

    Private Sub dgArtikel_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles dgArtikel.CellFormatting
        Try
            If dgArtikel.Columns(e.ColumnIndex).Name = "colDatumVon" OrElse dgArtikel.Columns(e.ColumnIndex).Name = "colDatumBis" Then
                If Not IsDBNull(e.Value) Then
                    Dim dValue As Date
                    dValue = CDate(e.Value)
                    ' Day and month are not padded, so 5 March 2024 shows as 5.3.2024.
                    e.Value = dValue.Day & "." & dValue.Month & "." & dValue.Year
                End If
            End If

        Catch ex As Exception
            LogHandler.ShowError(GetType(FPreismodellKopieren), "Fehler " & ex.Message, ex)
        End Try
    End Sub
End Class
