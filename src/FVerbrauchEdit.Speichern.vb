Imports System.ComponentModel
Imports TORTERIO
Imports TORTERIO.BLL.DRARALIO
Imports TORTERIO.BLL.RKVView
Imports TORTERIO.PlugInLib
Imports System.Data.Common
Imports TORTERIO.XMLStructure


Partial Public Class FVerbrauchEdit
    Inherits UserControlEx

    ''' <summary>
    ''' Set to False at the start of each save and to True only after every statement has run; the
    ''' close, exit and print handlers check it before going on.
    ''' </summary>
    Private m_speichernErfolgreich As Boolean


    ''' <summary>
    ''' Totals are recalculated first, so the total labels and m_mengeBrutto that speichern writes
    ''' are current. The screen closes only when saving succeeded; otherwise speichern has already
    ''' shown its error and the screen stays open.
    ''' </summary>
    Private Sub cmdAbschliessen_Click(sender As Object, e As EventArgs) Handles cmdAbschliessen.Click
        Try
            BerechneGesamtsummen()
            speichern()
            If Not m_speichernErfolgreich Then Exit Sub
            Me.Close()
        Catch ex As Exception
            LogHandler.ShowError(GetType(FVerbrauchEdit), " " & vbCrLf & ex.Message, ex)

        End Try

    End Sub

#Region "Speichern"

    ''' <summary>
    ''' The save runs in four steps. First it updates the header. Then it sends one batch of detail
    ''' updates plus a second header update. Last it updates the meter's last-consumption date. Any
    ''' exception shows a message and leaves m_speichernErfolgreich False. A header update that
    ''' already ran by then stays written.
    ''' </summary>
    Private Sub speichern()
        m_speichernErfolgreich = False
        Try
            ' Starts as True, so the header block after the loop is added to the batch exactly
            ' once.
            Dim bSaved As Boolean = True
            m_datasource.OpenConnection()
            Dim zeitVerbrBis As String = ""
            Dim sql As String = ""
            Dim zeitbis As Date
            If tbZeitraumBis.Text <> String.Empty Then
                ' Turns dd.MM.yyyy text into yyyyMMdd plus "0000", for example 15.03.2024 becomes
                ' 202403150000. Text shorter than ten characters makes Substring throw, which ends
                ' the save in the Catch.
                zeitVerbrBis = tbZeitraumBis.Text.ToString.Substring(6, 4) & tbZeitraumBis.Text.ToString.Substring(3, 2) & tbZeitraumBis.Text.ToString.Substring(0, 2) & "0000"
                ' The text converts to a Date by the current culture. If the box is empty, zeitbis
                ' keeps the default Date, which matters for the comparisons in the loop.
                zeitbis = tbZeitraumBis.Text
            End If

            ' Single quotes in the free-text fields are doubled, so they stay inside the SQL
            ' string literals.
            sql = "update t_em_verbrauch set anmerkung='" & tbAnmerkung.Text.Replace("'", "''")
            sql &= "',jahr='" & tbPeriode.Text.Replace("'", "''")
            sql &= "',zeit_bis='" & zeitVerbrBis & "'" & vbCrLf

            sql &= ",anschlussleistung='" & tbAnschlussleistung.Text.ToString().Replace("'", "''") & "',anschlusskosten='" & tbAnschlusskosten.Text.ToString.Replace("'", "''") & "',bemerkung='" & tbBemerkung.Text.ToString().Replace("'", "''") & "'" & vbCrLf


            ' Without a selected supplier, versorger_id is left out and keeps its stored value.
            If Not cbEnergieversorger.SelectedValue Is Nothing Then

                sql &= ", versorger_id = " & cbEnergieversorger.SelectedValue

            End If
            sql &= " where vb_id =" & m_VerbrauchsID

            ' DialogResult becomes OK only when this update reports success. The later steps run
            ' either way.
            If m_datasource.ExcecuteNonQuery(sql) Then
                DialogResult = DialogResult.OK
            End If
            Dim zeitVerbrAbsSelected As String = ""
            Dim zeitVerbrBisSelected As String = ""
            Dim sql1 As String

            Dim myDataSetArtikel As DataTable = dgVerbrauch.DataSource
            Dim summeLagerGes As Double
            For Each r As DataRow In myDataSetArtikel.Rows
                If r.Item("vmenge") = 1 Then
                    summeLagerGes += r.Item("menge")
                End If
            Next
            Dim updatestatement As String = ""
            ' Each grid row becomes one UPDATE of T_EM_VERBRAUCH_DETAIL keyed by vb_id, posnr and
            ' artikel_id. The statements are joined with ";" into one batch.
            For Each r As DataRow In myDataSetArtikel.Rows
                Dim menge As Double = 0
                Dim tagesanteil As Integer
                Dim zeitbisneu As Date = r.Item("zeitbis")
                zeitbisneu = zeitbisneu.AddDays(1)
                tagesanteil = DateDiff("d", r.Item("zeitvon"), zeitbisneu)
                ' "n. def." is the grid's placeholder for an undefined amount and is written as 0.
                If r.Item("menge").ToString = "n. def." Then
                    menge = 0
                Else
                    menge = CDbl(r.Item("menge"))
                End If
                Dim preisA As Double
                ' Missing start and end prices are written as 0.
                If IsDBNull(r.Item("preis_a")) Then
                    preisA = 0
                Else
                    preisA = CDbl(r.Item("preis_A"))
                End If

                Dim preisE As Double
                If IsDBNull(r.Item("preis_e")) Then
                    preisE = 0
                Else
                    preisE = CDbl(r.Item("preis_e"))
                End If

                ' Row dates in dd.MM.yyyy are converted the same way as the header end date, for
                ' example 01.02.2024 becomes 202402010000.
                If r.Item("zeitvon").ToString <> String.Empty Then
                    zeitVerbrAbsSelected = r.Item("zeitvon").ToString.Substring(6, 4) + r.Item("zeitvon").ToString.Substring(3, 2) + r.Item("zeitvon").ToString.Substring(0, 2) & "0000"
                End If
                If r.Item("zeitbis").ToString <> String.Empty Then
                    zeitVerbrBisSelected = r.Item("zeitbis").ToString.Substring(6, 4) + r.Item("zeitbis").ToString.Substring(3, 2) + r.Item("zeitbis").ToString.Substring(0, 2) & "0000"
                End If

                Dim ablesezeitpunkt As Date = r.Item("zeitbis")
                Dim sql0 As String = "UPDATE  T_EM_VERBRAUCH_DETAIL SET preis=" & Replace(r.Item("preis"), ",", ".") & ",menge_A=" & r.Item("menge_a").ToString.Replace(",", ".") & ",menge_E=" & r.Item("menge_e").ToString.Replace(",", ".")

                sql0 &= " ,ZEIT_VON='" & zeitVerbrAbsSelected & "',"
                ' m_zeitBisFuerEersetzen is the header end date as loaded. If it is unchanged,
                ' each row keeps its own end date. Example: the loaded end date is 31.03.2024 and
                ' the user enters 30.04.2024. A row ending 31.03.2024 then gets 202404300000, and
                ' a row ending 15.02.2024 keeps its own date. If the user instead shortens to
                ' 15.03.2024, a row ending 20.03.2024 also takes the new end.
                If m_zeitBisFuerEersetzen = zeitbis Then
                    sql0 &= "zeit_bis='" & zeitVerbrBisSelected & "'"
                ElseIf m_zeitBisFuerEersetzen = ablesezeitpunkt OrElse ablesezeitpunkt > zeitbis Then

                    sql0 &= "zeit_bis='" & zeitVerbrBis & "'"

                Else
                    sql0 &= "zeit_bis='" & zeitVerbrBisSelected & "'"
                End If

                Dim mefaktor As Double = 0
                ' An undefined meter factor is written as 0.
                If r.Item("mefaktor").ToString <> "n. def." Then
                    mefaktor = CDbl(r.Item("mefaktor"))
                End If

                ' For a first consumption, LA rows take their start price from tbLagerErstpreis
                ' instead of the grid. ZahlFuerSql throws on non-numeric text, which aborts the
                ' whole save.
                If r.Item("art") = "LA" AndAlso m_ErstVerbrauch Then
                    sql0 &= ", preis_A=" & ZahlFuerSql(tbLagerErstpreis.Text.ToString) & ",preis_E=" & preisE.ToString.Replace(",", ".") & ",mefaktor=" & mefaktor.ToString.Replace(",", ".")
                Else
                    sql0 &= ", preis_A=" & preisA.ToString.Replace(",", ".") & ",preis_E=" & preisE.ToString.Replace(",", ".") & ",mefaktor=" & mefaktor.ToString.Replace(",", ".")
                End If

                If Not cbEnergieversorger.SelectedValue Is Nothing Then
                    sql0 &= ",versorger_id=" & cbEnergieversorger.SelectedValue

                End If
                ' Positions listed in m_liste get no menge assignment, so their stored amount is
                ' left as it is.
                If Not m_liste.Contains(r.Item("posnr")) Then
                    sql0 &= ",menge=" & menge.ToString.Replace(",", ".")
                End If

                sql0 &= " WHERE" & vbTab & "vb_id=" & m_VerbrauchsID & " and POSNR=" & r.Item("posnr") & " and artikel_id=" & r.Item("artikel_id")
                updatestatement &= sql0 & ";"
            Next

                ' Both header dates go through the current culture into yyyyMMdd0000. An empty or
                ' unreadable date box throws here, before the batch is sent.
                Dim sqlZeitraum As String
                sqlZeitraum = DatumWandlungToString(CType(tbZeitraumVon.Text, Date))
                Dim zeitbis1 As String
                zeitbis1 = DatumWandlungToString(CType(tbZeitraumBis.Text, Date))

                Dim gmko As Double = 0
                Dim gmkoNetto As Double = 0
                ' The label shows "n. def." or its designer name when no total was computed. In
                ' that case 0 is stored.
                If lbBruttoGes.Text <> "n. def." AndAlso lbBruttoGes.Text <> "lbBruttoGes" Then
                    gmko = CDbl(lbBruttoGes.Text)
                End If

                If lbNettobetrag.Text <> "n. def." AndAlso lbNettobetrag.Text <> "lbNettobetrag" Then
                    gmkoNetto = CDbl(lbNettobetrag.Text)
                End If
                If bSaved = True Then
                    ' Writes the header's dates, totals and day count. tbTag must parse as a
                    ' number, or ZahlFuerSql throws.
                    Dim sql1xyz As String = "update t_em_verbrauch set zeit_von='" & sqlZeitraum & "',zeit_bis='" & zeitbis1 & "',gmko=" & Zahlenumwandlung(gmko) & ", gmkonetto=" & Zahlenumwandlung(gmkoNetto) & ",gmeh=" & Zahlenumwandlung(m_mengeBrutto) & ",tage=" & ZahlFuerSql(tbTag.Text) & ", jahr='" & tbPeriode.Text.Replace("'", "''") & "',anmerkung='" & tbAnmerkung.Text.Replace("'", "''") & "' where vb_id=" & m_VerbrauchsID
                    updatestatement &= sql1xyz & ";"
                    bSaved = False
                End If

            ' The whole batch goes out as one command text on the connection opened at the start
            ' of the method.
            Dim command As DbCommand
            command = m_datasource.Connection.CreateCommand()
            command.CommandText = updatestatement
            command.ExecuteNonQuery()
            command.Dispose()


            ' The meter's last-consumption date follows the new end of the period, in the same
            ' yyyyMMdd0000 format.
            sql1 = " Update T_EM_ZAEHLER SET DATUM_LVERBRAUCH='" & DatumWandlungToString(CType(tbZeitraumBis.Text, Date)) & "' WHERE" & vbTab & "zaehler_id=" & m_ZaehlerId
            command = m_datasource.Connection.CreateCommand()
            command.CommandText = sql1
            command.ExecuteNonQuery()
            command.Dispose()

            ' Save is disabled only after every command has run, so it still shows pending changes
            ' when an error occurs.
            cmdSave.Enabled = False
            m_speichernErfolgreich = True

        Catch ex As Exception
            MsgBox("Fehler beim Speichern. " & ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
        Finally
            ' The connection is closed whether or not the save succeeded.
            m_datasource.CloseConnection()
        End Try

    End Sub


#End Region



#Region "Sonstige Methoden"

    ''' <summary>
    ''' An enabled Save button counts as pending changes. If the user chooses to save and the save
    ''' fails, the screen stays open.
    ''' </summary>
    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        Dim saveDataBeforeClose As Boolean = False

        If cmdSave.Enabled Then
            If MsgBox("Änderungen wurden noch nicht gespeichert! Wollen Sie Speichern?", MsgBoxStyle.YesNo + MsgBoxStyle.Information) = MsgBoxResult.Yes Then
                saveDataBeforeClose = True
            End If
        End If

        DialogResult = DialogResult.OK
        If saveDataBeforeClose Then
            speichern()
            If Not m_speichernErfolgreich Then Exit Sub
            Me.Close()
            Exit Sub
        End If

        Me.Close()
    End Sub

    ''' <summary>
    ''' Pads month and day to two digits and appends "0000". For example, 5 March 2024 becomes
    ''' 202403050000.
    ''' </summary>
    Public Shared Function DatumWandlungToString(datum As Date) As String
        Dim strMonat As String
        Dim strTag As String
        Dim rueckgabe As String
        Try
            strMonat = New String("0", 2 - (datum.Month.ToString.Length))
            strTag = New String("0", 2 - (datum.Day.ToString.Length))
            strMonat = strMonat & datum.Month.ToString
            strTag = strTag & datum.Day.ToString
            rueckgabe = datum.Year & strMonat & strTag & "0000"
        Catch ex As Exception
            rueckgabe = False
        End Try
        Return rueckgabe
    End Function

    ''' <summary>
    ''' Reads yyyyMMdd from the first eight characters, so "202403150000" gives 15 March 2024. Any
    ''' failure is swallowed and returns the default Date.
    ''' </summary>
    Public Shared Function DatumWandlungToDate(datum As String) As Date
        Dim rueckgabe As New Date
        Try
            rueckgabe = New Date(CInt(datum.Substring(0, 4)), CInt(datum.Substring(4, 2)), CInt(datum.Substring(6, 2)), 0, 0, 0)
        Catch ex As Exception
        End Try

        Return rueckgabe
    End Function

#End Region


#Region "Validating"

    ''' <summary>
    ''' Accepts exactly four digits between 1901 and 2099. "1900" fails the range check, and "abcd"
    ''' or "24" fall through to the general message. e.Cancel keeps the focus in the box until the
    ''' input is valid.
    ''' </summary>
    Private Sub tbPeriode_Validating(sender As Object, e As CancelEventArgs) Handles tbPeriode.Validating
        If tbPeriode.Text.Length = 4 Then
            Dim s As String = tbPeriode.Text
            Dim value As Integer = 1
            If Integer.TryParse(s, value) Then
                If CDbl(tbPeriode.Text) > 1900.0R AndAlso CDbl(tbPeriode.Text) < 2100.0R Then
                    errPro.SetError(CType(sender, Control), String.Empty)
                Else
                    e.Cancel = True
                    errPro.SetError(CType(sender, Control), "Periode darf nicht kleiner 1900 und größer 2100 sein!")
                End If
                Return
            End If
        End If
        e.Cancel = True
        errPro.SetError(CType(sender, Control), "Periode muß ein gültiges Jahr sein!")
    End Sub

    ''' <summary>
    ''' Any whole number from -32768 to 32767 passes, negatives included. Empty text fails.
    ''' </summary>
    Private Sub tbMonat_Validating(sender As Object, e As CancelEventArgs) Handles tbMonat.Validating
        Dim s As String = tbMonat.Text
        Dim value As Short = 1
        If Short.TryParse(s, value) Then
            errPro.SetError(CType(sender, Control), String.Empty)
        Else
            e.Cancel = True
            errPro.SetError(CType(sender, Control), "Bitte korrigieren Sie ihre Eingabe!")
        End If
    End Sub

    ''' <summary>
    ''' Uses the same Short range rule as the month box. Empty text fails.
    ''' </summary>
    Private Sub tbTag_Validating(sender As Object, e As CancelEventArgs) Handles tbTag.Validating
        Dim s As String = tbTag.Text
        Dim value As Short = 1
        If Short.TryParse(s, value) Then
            errPro.SetError(CType(sender, Control), String.Empty)
        Else
            e.Cancel = True
            errPro.SetError(CType(sender, Control), "Bitte korrigieren Sie ihre Eingabe!")
        End If
    End Sub

#End Region

    Private Sub cmdFormat_Click(sender As Object, e As EventArgs) Handles cmdFormat.Click
        FormatGrid()
    End Sub

    Private Sub chkEingabeOeffnen_CheckedChanged(sender As Object, e As EventArgs) Handles chkEingabeOeffnen.CheckedChanged

    End Sub


    ''' <summary>
    ''' Setting SelectedValue while the combo is filled also fires this. The Load handler disables
    ''' Save again afterwards.
    ''' </summary>
    Private Sub cbEnergieversorger_SelectedValueChanged(sender As Object, e As EventArgs) Handles cbEnergieversorger.SelectedValueChanged

        If m_secPolicy.AllowWrite Then
            cmdSave.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' One handler marks pending changes for five text boxes, but only for users with write
    ''' permission.
    ''' </summary>
    Private Sub tbAnmerkung_TextChanged(sender As Object, e As EventArgs) Handles tbPeriode.TextChanged, tbAnmerkung.TextChanged, tbAnschlussleistung.TextChanged, tbAnschlusskosten.TextChanged, tbBemerkung.TextChanged


        Try
            If m_secPolicy.AllowWrite Then
                cmdSave.Enabled = True

            End If
        Catch ex As Exception
            LogHandler.ShowError(GetType(FVerbrauchEdit), "Fehler " & vbCrLf & ex.Message, ex)

        End Try
    End Sub


    ''' <summary>
    ''' Shows or hides the same five detail columns together.
    ''' </summary>
    Private Sub chkSpaltenEinblenden_CheckedChanged(sender As Object, e As EventArgs) Handles chkSpaltenEinblenden.CheckedChanged
        If chkSpaltenEinblenden.Checked Then
            dgVerbrauch.Columns("colZaehlerkonstante").Visible = True
            dgVerbrauch.Columns("colZeitVon").Visible = True
            dgVerbrauch.Columns("colZeitBis").Visible = True
            dgVerbrauch.Columns("colMefaktor").Visible = True
            dgVerbrauch.Columns("colImgArtikelOrig").Visible = True
        Else
            dgVerbrauch.Columns("colZaehlerkonstante").Visible = False
            dgVerbrauch.Columns("colZeitVon").Visible = False
            dgVerbrauch.Columns("colZeitBis").Visible = False
            dgVerbrauch.Columns("colMefaktor").Visible = False
            dgVerbrauch.Columns("colImgArtikelOrig").Visible = False
        End If

    End Sub
    ''' <summary>
    ''' Commas become points before an invariant parse, so "1,5" is returned as "1.5". Text that is
    ''' not a number throws to the caller.
    ''' </summary>
    Private Shared Function ZahlFuerSql(text As String) As String
        Dim zahl As Double = Double.Parse(text.Replace(",", "."), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture)
        Return zahl.ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Points are removed first and the comma then becomes the decimal point. For example,
    ''' "1.234,56" becomes "1234.56".
    ''' </summary>
    Private Function Zahlenumwandlung(zahl As String) As String
        Dim wert As String
        Try
            wert = Replace(Replace(zahl, ".", ""), ",", ".")

        Catch ex As Exception
            wert = False
        End Try
        Return wert

    End Function

    ''' <summary>
    ''' Hosts ucColor in a temporary dialog whose client area matches the control's size. The
    ''' control is removed before the form is disposed, so disposing the form does not dispose it.
    ''' Colours are read only in the Load handler, so the closing message asks for a reload.
    ''' </summary>
    Private Sub cmdColorDlg_Click(sender As Object, e As EventArgs) Handles cmdColorDlg.Click
        Dim ctrlColor As New ucColor(m_datasource)

        Dim f As New Windows.Forms.Form()
        Dim w_delta = f.Width - f.DisplayRectangle.Width
        Dim h_delta = f.Height - f.DisplayRectangle.Height
        f.Size = New Size(ctrlColor.Width + w_delta, ctrlColor.Height + h_delta)
        f.Text = "Farbauswahl"
        f.Icon = ucStammdaten.GetPlugInIcon()
        f.MinimumSize = New Size(ctrlColor.MinimumSize.Width + w_delta, ctrlColor.Height + h_delta)

        f.Controls.Add(ctrlColor)
        ctrlColor.Dock = DockStyle.Fill
        f.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        f.StartPosition = Windows.Forms.FormStartPosition.CenterParent
        AddHandler f.FormClosed, AddressOf ReloadDaten

        f.ShowDialog()
        f.Controls.Remove(ctrlColor)
        f.Dispose()
    End Sub

    Private Sub ReloadDaten(sender As Object, e As FormClosedEventArgs)
        MsgBox("Formular muss neu geladen werden.", MsgBoxStyle.Information)

    End Sub

    Private Sub cmdPrint_Click(sender As Object, e As EventArgs) Handles cmdPrint.Click
        Try
            speichern()
            If Not m_speichernErfolgreich Then Exit Sub

            Dim m_selectedIs As String() = {"000000-000-000"}

            Dim basePath = PlugInManager.ReportsPath

            Dim rep = New FReports(basePath, "ENERGIE", m_selectedIs, m_datasource.Connection, "", DRARALIOSecurityProvider.CurrentUser.Name, ReportWindowStyle.REPORTVIEWER, EnumReportAusgabe.Dialog)
            rep.Filter = FReports.FilterScope.Singleobject
            rep.SQLParameters.Add("@vb_id", m_VerbrauchsID)
            rep.SQLParameters.Add("@zaehler_id", m_ZaehlerId)
            Const key As String = "Verbrauchseingabe"

            rep.ReportParameters.Add(New Microsoft.Reporting.WinForms.ReportParameter("Monat", tbMonat.Text))
            rep.ReportParameters.Add(New Microsoft.Reporting.WinForms.ReportParameter("SoWi", lbWiso.Text))
            rep.ReportParameters.Add(New Microsoft.Reporting.WinForms.ReportParameter("VerbrauchNetto", lbMenge.Text))
            rep.ReportParameters.Add(New Microsoft.Reporting.WinForms.ReportParameter("VerbrauchBrutto", lbMengeBrutto.Text))
            rep.ReportParameters.Add(New Microsoft.Reporting.WinForms.ReportParameter("PreisNetto", lbNettobetrag.Text))
            rep.ReportParameters.Add(New Microsoft.Reporting.WinForms.ReportParameter("PreisBrutto", lbBruttoGes.Text))
            rep.ReportParameters.Add(New Microsoft.Reporting.WinForms.ReportParameter("Mwst", lbMwst.Text))
            rep.ReportParameters.Add(New Microsoft.Reporting.WinForms.ReportParameter("Faktor1", lbPreis.Text))
            rep.ReportParameters.Add(New Microsoft.Reporting.WinForms.ReportParameter("Faktor2", lbBruttoPreis.Text))


            rep.SelectedReport = key
            rep.SelectReportEnabled = False
            rep.Show()
            rep.RunReport()
        Catch ex As Exception

            LogHandler.ShowError(GetType(FVerbrauchEdit), "Fehler beim Ausdrucken " & ex.Message, ex)
        End Try


    End Sub

    ''' <summary>
    ''' The copy dialog opens modeless, so this screen stays usable while it is open.
    ''' </summary>
    Private Sub cmdCopyVerbrauch_Click(sender As Object, e As EventArgs) Handles cmdCopyVerbrauch.Click

        Try
            Dim m_zaeh As New FZaehlerAutomAnlegen(m_datasource, m_VerbrauchsID)
            m_zaeh.StartPosition = FormStartPosition.CenterParent
            m_zaeh.Show()

        Catch ex As Exception
            LogHandler.ShowError(GetType(FVerbrauchEdit), "Fehler " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Recalculates on the table that is bound to the grid.
    ''' </summary>
    Private Sub cmdBerechnen_Click(sender As Object, e As EventArgs) Handles cmdBerechnen.Click
        Dim db As DataTable = dgVerbrauch.DataSource
        BerechnungArtikelaufsummierung(db)
    End Sub

    ''' <summary>
    ''' Only users whose group level is 100 or lower can open the tariff dialog. For others the
    ''' click does nothing.
    ''' </summary>
    Private Sub llbTarif_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llbTarif.LinkClicked
        Try
            If m_secPolicy.GroupLevel <= 100 Then
                Dim dlgTarifAdd As New FModellAddArtikel(m_datasource, m_tarifID, m_GrpID)
                dlgTarifAdd.Icon = ucStammdaten.GetPlugInIcon()
                dlgTarifAdd.FormBorderStyle = FormBorderStyle.FixedDialog
                dlgTarifAdd.StartPosition = FormStartPosition.CenterParent
                dlgTarifAdd.ShowDialog()
                dlgTarifAdd.Dispose()
            End If

        Catch ex As Exception
            LogHandler.ShowError(GetType(FVerbrauchEdit), "Fehler  " & vbCrLf & ex.Message, ex)

        End Try
    End Sub

    ''' <summary>
    ''' The grid font size follows the spinner value.
    ''' </summary>
    Private Sub NumericUpDown1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericUpDown1.ValueChanged
        dgVerbrauch.Font = New Font("Microsoft Sans Serif", CSng(NumericUpDown1.Value))
    End Sub

    ''' <summary>
    ''' Expands the upper panel and swaps the arrow images. PicUp_Click reverses this.
    ''' </summary>
    Private Sub PicDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PicDown.Click
        SplitContainer1.Panel1Collapsed = False
        PicDown.Visible = False
        PicUp.Visible = True
    End Sub

    Private Sub PicUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PicUp.Click
        SplitContainer1.Panel1Collapsed = True
        PicDown.Visible = True
        PicUp.Visible = False
    End Sub
End Class
