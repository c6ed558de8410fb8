' Lists the meters that Dblayer returns for one EBB id and exports the consumption of the ticked
' meters for a chosen year into an Excel template with two charts. The constructor stores the data
' source and the id. Load then fills the energy-type combo, adds the grid columns, loads the grid
' and sets the year, and only after that attaches the change handlers that reload the combo or
' grid. cmdReport_Click queries the consumption rows and writes them into one array block from row
' 30 down. It then calls AddSeries once per meter for each chart and AddChartTitle once per chart.
Imports System.IO

Public Class FReportsFuerZaehler


    ''' <summary>
    ''' Data source shared by both Dblayer calls and by the raw SQL query in cmdReport_Click.
    ''' </summary>
    Private m_ds As TORTERIO.XMLStructure.TORTERIODataSource
    ''' <summary>
    ''' Table currently bound to dgZaehler; LoadDaten replaces it each time, and cmdReport_Click
    ''' reads its rows through DataBoundItem.
    ''' </summary>
    Private m_dt As DataTable
    Private m_EBBID As Integer


    Public Sub New(ByVal ds As TORTERIO.XMLStructure.TORTERIODataSource, ByVal EBBID As Integer)

        InitializeComponent()
        m_ds = ds
        m_EBBID = EBBID
        ' Only the columns added in LoadStruktur appear; each is bound to a table field through
        ' its data property name.
        dgZaehler.AutoGenerateColumns = False
    End Sub

    ''' <summary>
    ''' The combo is loaded first so that cbArt.SelectedValue is set when LoadDaten reads it. The
    ''' handlers are attached last, so filling the combo and setting the year here do not trigger
    ''' reloads.
    ''' </summary>
    Private Sub FReportsFuerZaehler_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            LoadComboArt()
            LoadStruktur()
            LoadDaten()
            ' Raising the maximum before assigning the value keeps the current year inside the
            ' control's range.
            If tbJahr.Maximum < Now.Year Then tbJahr.Maximum = Now.Year
            tbJahr.Value = Now.Year
            AddHandler cbArt.SelectedValueChanged, AddressOf cbArt_SelectedIndexChanged
            AddHandler chkAlleZaehlerAnzeigen.CheckedChanged, AddressOf chkAlleZaehlerAnzeigen_CheckedChanged
            AddHandler tbJahr.ValueChanged, AddressOf tbJahr_ValueChanged
            AddHandler chkNurMonatszaehler.CheckedChanged, AddressOf chkNurMonatszaehler_CheckedChanged
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FReportsFuerZaehler), "Fehler beim Laden " & ex.Message, ex)
        End Try

    End Sub

    Private Sub LoadStruktur()
        Try
            ' colCHK is the tick column that cmdReport_Click reads to decide which meters go into
            ' the report.
            TORTERIO.BLL.FMCommon.AddCheckboxColumnToDG(dgZaehler, "colCHK", "", "", 25, DataGridViewAutoSizeColumnsMode.None, False, True, False)
            ' The text columns bind to fields of the table returned by GetZaehlerdatenToEBB.
            ' colEbbTyp and colEbb are shown or hidden by chkAlleZaehlerAnzeigen.
            TORTERIO.BLL.FMCommon.AddTextboxColumnToDG(dgZaehler, "colEbbTyp", "EBB-Typ", "EBBtyp", 10, 150, DataGridViewAutoSizeColumnsMode.Fill, True, False, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            TORTERIO.BLL.FMCommon.AddTextboxColumnToDG(dgZaehler, "colEbb", "EBB", "EBBBezeichnung", 10, 150, DataGridViewAutoSizeColumnsMode.Fill, True, False, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            TORTERIO.BLL.FMCommon.AddTextboxColumnToDG(dgZaehler, "colZaehlerNr", "Zählernr.", "zaehler_nr", 10, 80, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            TORTERIO.BLL.FMCommon.AddTextboxColumnToDG(dgZaehler, "colZaehlername", "Zählername", "zaehler_name", 10, 150, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            TORTERIO.BLL.FMCommon.AddTextboxColumnToDG(dgZaehler, "colLetzterVB", "letzter Verbrauch", "letzterVerbrauch", 10, 80, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            TORTERIO.BLL.FMCommon.AddTextboxColumnToDG(dgZaehler, "colzaePeriode", "Zähler- periode", "zaehler_periode", 10, 80, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            TORTERIO.BLL.FMCommon.AddTextboxColumnToDG(dgZaehler, "colENARt", "EN-Art", "en_art", 10, 50, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)

        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FReportsFuerZaehler), "Fehler beim Laden der Struktur " & ex.Message, ex)
        End Try

    End Sub

    Private Sub LoadDaten()

        Try
            ' All three filter controls feed the query. If it throws, the grid keeps its previous
            ' table.
            m_dt = Dblayer.GetZaehlerdatenToEBB(m_ds, m_EBBID, chkAlleZaehlerAnzeigen.Checked, cbArt.SelectedValue, chkNurMonatszaehler.Checked)
            dgZaehler.DataSource = m_dt

        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FReportsFuerZaehler), "Fehler beim Laden der Daten " & ex.Message, ex)
        End Try

    End Sub

    Private Sub LoadComboArt()
        Try
            ' This local table is separate from the field m_dt, so filling the combo does not
            ' change the grid's table.
            Dim m_dt = Dblayer.GetEnergieArtToEBB(m_ds, m_EBBID, chkAlleZaehlerAnzeigen.Checked)
            ' Adds a placeholder entry labelled "Bitte wählen" to the combo's table before
            ' binding.
            TORTERIO.BLL.FMCommon.InsertLeerzeileToDatatable(m_dt, "en_art", "en_art", "Bitte wählen")

            ' Value and display members are both en_art, so the selected value is the energy-type
            ' text itself.
            cbArt.ValueMember = "en_art"
            cbArt.DisplayMember = "en_art"
            cbArt.DataSource = m_dt


        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FReportsFuerZaehler), "Fehler beim Befüllen der Auswahlbox(Art) " & vbCrLf & ex.Message, ex)
        End Try
    End Sub


    Private Sub dgZaehler_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgZaehler.CellContentClick
        Try
            ' An index of -1 denotes a header cell, so header clicks are ignored.
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
                If dgZaehler.Columns(e.ColumnIndex).Name = "colDelete" Then
                    MsgBox("Wollen Sie die Einheit wirklich löschen?", MsgBoxStyle.YesNo + MsgBoxStyle.Question)
                End If
            End If
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FReportsFuerZaehler), "Fehler" & ex.Message, ex)
        End Try

    End Sub


    Private Sub dgZaehler_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgZaehler.CellValueChanged
    End Sub

    Private Sub Speichern()
        Try
            For Each m_row As DataRow In m_dt.Rows
                Select Case m_row.RowState
                    Case DataRowState.Added

                    Case DataRowState.Deleted

                    Case DataRowState.Modified

                    Case DataRowState.Unchanged

                End Select

            Next
            MsgBox("Speichern erfolgreich", MsgBoxStyle.Information)
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FReportsFuerZaehler), "Fehler beim Speichern " & ex.Message, ex)
        End Try

    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub cmdReport_Click(sender As Object, e As EventArgs) Handles cmdReport.Click

        Try
            ' Builds a comma-separated id list from the ticked rows; for example, ticked ids 4 and
            ' 7 give "4,7," and then, after TrimEnd, "4,7".
            Dim ZaehlerIDList As String = ""
            For Each m_row As DataGridViewRow In dgZaehler.Rows
                ' A tick cell that was never touched holds Nothing, which CType converts to False,
                ' so that row is skipped.
                If CType(m_row.Cells("colCHK").Value, Boolean) Then
                    ' The grid is bound to a DataTable, so each row's bound item is a DataRowView.
                    Dim dv As DataRowView = m_row.DataBoundItem
                    ZaehlerIDList &= dv("zaehler_id") & ","
                End If
            Next

            ZaehlerIDList = ZaehlerIDList.ToString.TrimEnd(",")
            If Not ZaehlerIDList = String.Empty Then
                ' Joins the meter name and number and the energy-type names onto each consumption
                ' row and compares the year as text. The ordering by zaehler_id then ZEIT_VON
                ' keeps each meter's rows contiguous, which the grouping loop below relies on.
                Dim sSQL = "select vb.*,zae.ZAEHLER_NAME,zae.ZAEHLER_NR,en.NAME as Energieart,en.KURZBEZ as EnergieartKurz from t_em_verbrauch vb" & vbCrLf
                sSQL &= "left join t_em_zaehler zae on zae.ZAEHLER_ID = vb.ZAEHLER_ID" & vbCrLf
                sSQL &= "left join T_EM_ENERGIE en on en.ENT_ID = zae.ENERGIETRAEGER" & vbCrLf
                sSQL &= " where vb.zaehler_id in (" & ZaehlerIDList & ") and vb.jahr='" & tbJahr.Value.ToString & "'" & vbCrLf
                sSQL &= "order by vb.zaehler_id,vb.ZEIT_VON " & vbCrLf
                Dim dtVerbrauchItems As DataTable = m_ds.RunQuery(sSQL)

                If dtVerbrauchItems.Rows.Count > 0 Then


                    Dim xlApp
                    Dim xlBook, xlSheet
                    Dim Startzeile As Integer, StartSpalte As Integer

                    ' Late-bound COM automation; Excel is made visible so the user sees the filled
                    ' workbook.
                    xlApp = CreateObject("Excel.Application")
                    xlApp.Visible = True
                    Dim FielName As String = Path.Combine(TORTERIO.PlugInLib.PlugInManager.AppDataPath, "Templates\Energiezaehler.xlt")

                    If File.Exists(FielName) Then
                        xlApp.Workbooks.Open(FielName)
                        ' Takes the first workbook and sheet of the new Excel instance, i.e. the
                        ' template just opened.
                        xlBook = xlApp.Workbooks(1)
                        xlSheet = xlApp.Worksheets(1)
                        Dim xlRange = xlSheet.Range("A1")


                        ' Daten in die Exceltabelle schreiben 
                        Startzeile = 30
                        StartSpalte = 1
                        ' Data rows start at row 30, column 1; rows above belong to the template.
                        Dim Ausgabezeile As Integer = Startzeile
                        Dim Ausgabespalte As Integer = StartSpalte
                        Dim AktZaehlerID As String = ""
                        Dim FirstDatenzeile As Integer = Startzeile


                        Dim arr As Array = xlSheet.UsedRange.Value2
                        ' Value2 of a range is a 1-based two-dimensional array, so arr(row, col)
                        ' matches the sheet cell directly. The range covers the output plus ten
                        ' spare rows; with 12 result rows it is A1:Z52. Existing template cells in
                        ' it are written back unchanged.
                        arr = xlSheet.Range("A1:Z" & (Startzeile + dtVerbrauchItems.Rows.Count + 10).ToString & "").Value2


                        ' Series index within each chart: 1 for the first meter, incremented once
                        ' per further meter.
                        Dim DiagrammZaehlerID As Integer = 1

                        Dim DiagrammName As String = ""

                        For Each m_Row As DataRow In dtVerbrauchItems.Rows

                            ' The stored id is empty on the first row, so no series is added
                            ' before any data exists.
                            If Not AktZaehlerID = m_Row("zaehler_id").ToString Then


                                ' Flushes the previous meter's block, rows FirstDatenzeile through
                                ' Ausgabezeile-1. Column 9 (gmeh) goes to Diagramm 1 and column 7
                                ' (gmko) to Diagramm 2. DiagrammName still holds the previous
                                ' meter's name because it is updated only further down.
                                If Not AktZaehlerID = String.Empty Then
                                    ' Diagramme für den vorherigen Zähler ergänzen 
                                    AddSeries(arr, DiagrammZaehlerID, xlSheet, xlBook, DiagrammName, FirstDatenzeile, (Ausgabezeile - 1).ToString, 9, "Diagramm 1")
                                    AddSeries(arr, DiagrammZaehlerID, xlSheet, xlBook, DiagrammName, FirstDatenzeile, (Ausgabezeile - 1).ToString, 7, "Diagramm 2")

                                    ' The next meter's block begins at the current output row.
                                    FirstDatenzeile = Ausgabezeile
                                    DiagrammZaehlerID += 1
                                End If

                            End If
                            ' Column layout: 1 Ebb_id, 2 zaehler_id, 3 number and name, 4 period
                            ' start, 5 period end, 6 month of period end, 7 gmko, 8 gmkonetto, 9
                            ' gmeh.
                            arr(Ausgabezeile, Ausgabespalte) = m_Row("Ebb_id")
                            Ausgabespalte += 1
                            arr(Ausgabezeile, Ausgabespalte) = m_Row("zaehler_id")
                            Ausgabespalte += 1
                            ' Series name such as "Name (KURZ)", built from the meter name and the
                            ' short energy-type name.
                            DiagrammName = m_Row("zaehler_name").ToString & " (" & m_Row("energieartkurz").ToString & ")"
                            arr(Ausgabezeile, Ausgabespalte) = m_Row("zaehler_nr") & " " & m_Row("zaehler_name")
                            Ausgabespalte += 1
                            ' "00" is appended to the stored value before FromX14Date parses it;
                            ' the same is done for zeit_bis.
                            arr(Ausgabezeile, Ausgabespalte) = TORTERIO.BLL.FMCommon.FromX14Date(m_Row("zeit_von") & "00").ToShortDateString
                            Ausgabespalte += 1
                            arr(Ausgabezeile, Ausgabespalte) = TORTERIO.BLL.FMCommon.FromX14Date(m_Row("zeit_bis") & "00").ToShortDateString
                            Ausgabespalte += 1

                            arr(Ausgabezeile, Ausgabespalte) = TORTERIO.BLL.FMCommon.FromX14Date(m_Row("zeit_bis") & "00").Month
                            Ausgabespalte += 1

                            arr(Ausgabezeile, Ausgabespalte) = m_Row("gmko")
                            Ausgabespalte += 1
                            arr(Ausgabezeile, Ausgabespalte) = m_Row("gmkonetto")
                            Ausgabespalte += 1
                            arr(Ausgabezeile, Ausgabespalte) = m_Row("gmeh")
                            Ausgabespalte += 1
                            ' Remembers the meter of this row, then moves to the next sheet row
                            ' and back to the first column.
                            AktZaehlerID = m_Row("zaehler_id").ToString
                            Ausgabezeile += 1
                            Ausgabespalte = StartSpalte
                        Next

                        ' Writes the whole block back in a single assignment instead of cell by
                        ' cell.
                        xlSheet.Range("A1:Z" & (Startzeile + dtVerbrauchItems.Rows.Count + 10).ToString & "").Value2 = arr


                        ' The loop flushes a meter only when the next one starts, so the last
                        ' meter's series are added here.
                        AddSeries(arr, DiagrammZaehlerID, xlSheet, xlBook, DiagrammName, FirstDatenzeile, (Ausgabezeile - 1).ToString, 9, "Diagramm 1")
                        AddSeries(arr, DiagrammZaehlerID, xlSheet, xlBook, DiagrammName, FirstDatenzeile, (Ausgabezeile - 1).ToString, 7, "Diagramm 2")

                        ' The quantity chart gets a kWh value axis and the cost chart a € axis,
                        ' both titled with the selected year.
                        AddChartTitle(xlSheet, xlBook, "Mengenverbrauch für das Jahr " & tbJahr.Value.ToString, "Diagramm 1", "kWh")
                        AddChartTitle(xlSheet, xlBook, "Kostenverlauf für das Jahr " & tbJahr.Value.ToString, "Diagramm 2", "€")

                        MsgBox("Bericht erfolgreich durchgeführt", MsgBoxStyle.Information)
                    Else
                        MsgBox("Excelvorlage ist nicht vorhanden" & vbCrLf & FielName, MsgBoxStyle.Information)
                        ' Without the template the started Excel instance is closed again before
                        ' leaving.
                        xlApp.Quit()
                        Exit Sub
                    End If
                Else
                    MsgBox("Die ausgewählten Zähler haben für das eingestellte Jahr keine Verbrauchseingabe", MsgBoxStyle.Information)
                End If
            Else
                MsgBox("Bitte wählen Sie einen Zähler aus.", MsgBoxStyle.Information)
            End If

        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FReportsFuerZaehler), "Fehler bei der Auswertung " & vbCrLf & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Activates the named chart object, appends a new series and addresses it by DatenReiheCnt.
    ''' That index names the new series only if the chart already held DatenReiheCnt-1 series.
    ''' Values are read from column SpalteWertFuerDiagramm over rows VonZeile..ZuZeile, and DBNull
    ''' cells are skipped; rows 30 to "41" yield up to 12 values. Errors are logged, not rethrown.
    ''' </summary>
    Public Shared Sub AddSeries(x As Array, DatenReiheCnt As Integer, xlblatt As Object, xlMappe As Object, NameDatenreihe As String, VonZeile As Integer, ZuZeile As String, SpalteWertFuerDiagramm As Integer, DiagrammnameInExcel As String, Optional WerteFuerDieXAchse As String = "", Optional PositionDesDiagramm As String = "")

        Try
            'Diagramm anspringen 
            xlblatt.ChartObjects(DiagrammnameInExcel).activate()
            Dim thechart = xlMappe.ActiveChart

            'Leere Reihe einfügen 

            thechart.SeriesCollection.newseries

            thechart.SeriesCollection(DatenReiheCnt).Name = NameDatenreihe
            Dim Zaehler As Integer = 1
            Dim ListDatenReihe As New ArrayList
            For i As Integer = VonZeile To CType(ZuZeile, Integer)
                If Not IsDBNull(x(i, SpalteWertFuerDiagramm)) Then
                    ' Each cell value is converted implicitly to Double; a non-numeric cell throws
                    ' and ends up in the Catch below.
                    Dim DatenWert As Double = x(i, SpalteWertFuerDiagramm)
                    ListDatenReihe.Add(DatenWert)
                    Zaehler += 1
                End If
            Next
            thechart.SeriesCollection(DatenReiheCnt).Values = ListDatenReihe.ToArray

            ' Optional category labels come from column 1 of the same rows and are applied to
            ' series 1 only; this form's calls omit them.
            If Not WerteFuerDieXAchse = String.Empty Then
                Dim ListWerteXAchse As New ArrayList

                For i As Integer = VonZeile To CType(ZuZeile, Integer)
                    ListWerteXAchse.Add(x(i, 1))
                    Zaehler += 1
                Next

                thechart.SeriesCollection(1).XValues = ListWerteXAchse.ToArray
            End If

            ' Optionally moves the chart's container so its top-left corner matches the given
            ' cell.
            If Not PositionDesDiagramm = String.Empty Then
                With thechart.Parent
                    .Top = xlblatt.Range(PositionDesDiagramm).Top
                    .Left = xlblatt.Range(PositionDesDiagramm).Left
                End With
            End If

        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FReport), "Fehler beim Hinzufügen einer Datenreihe " & vbCrLf & ex.Message, ex)
        End Try


    End Sub

    ''' <summary>
    ''' Activates the named chart and sets its title in 12-point type, plus the axis titles when
    ''' their texts are given.
    ''' </summary>
    Public Shared Sub AddChartTitle(xlblatt As Object, xlMappe As Object, Ueberschriftentext As String, DiagrammnameInExcel As String, YAchsenbeschriftung As String, Optional XAchsenbeschriftung As String = "")
        Try

            xlblatt.ChartObjects(DiagrammnameInExcel).activate()
            Dim thechart = xlMappe.ActiveChart
            thechart.ChartTitle.Text = Ueberschriftentext
            thechart.ChartTitle.Font.Size = 12
            If Not YAchsenbeschriftung = String.Empty Then
                ' The value axis receives the unit text, for example kWh or €.
                thechart.Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlValue, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).Axistitle.text = YAchsenbeschriftung
            End If
            If Not XAchsenbeschriftung = String.Empty Then
                thechart.Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlCategory, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).Axistitle.text = XAchsenbeschriftung
            End If
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FReport), "Fehler beim Hinzufügen der Titel " & vbCrLf & ex.Message, ex)
        End Try
    End Sub

    Private Sub cbArt_SelectedIndexChanged(sender As Object, e As EventArgs)
        LoadDaten()
    End Sub

    ''' <summary>
    ''' Shows the EBB columns only when all meters are listed. The combo is then rebuilt, since its
    ''' energy types also depend on this flag, and the grid is reloaded.
    ''' </summary>
    Private Sub chkAlleZaehlerAnzeigen_CheckedChanged(sender As Object, e As EventArgs)
        If chkAlleZaehlerAnzeigen.Checked Then
            dgZaehler.Columns("colEbbTyp").Visible = True
            dgZaehler.Columns("colEbb").Visible = True
        Else
            dgZaehler.Columns("colEbbTyp").Visible = False
            dgZaehler.Columns("colEbb").Visible = False
        End If
        LoadComboArt()
        LoadDaten()
    End Sub

    Private Sub tbJahr_ValueChanged(sender As Object, e As EventArgs)
    End Sub

    Private Sub chkNurMonatszaehler_CheckedChanged(sender As Object, e As EventArgs)
        LoadDaten()
    End Sub
End Class
