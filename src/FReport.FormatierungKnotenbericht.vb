' Fills a late-bound Excel workbook for the node report, working from the form's year controls,
' the ID lists m_EbbTypID and m_AuflistungEbbID, and m_datasource. It writes period and area
' values into "Poolübersicht", queries the type label and the list of counted buildings, and lists
' the buildings on that sheet and on "EBB". It then visits each key-figure sheet to clear its cell
' grid, group rows and year columns, and read the displayed end-year value from row 102. Those
' values go back into rows of the overview that sit lower by the number of rows inserted for long
' lists, so the listing step must run before the sheet visits and the final writes.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports Microsoft.Reporting.WinForms


Imports System.Runtime.InteropServices
Imports System.Type
Imports System.Object
Imports FormPrinting


Partial Public Class FReport
    Inherits System.Windows.Forms.Form

#Region "Funktionen zur Formatierung des Knotenberichts"


    ''' <summary>
    ''' xlblatt and xlzelle arrive ByVal and are reused as working variables for the current sheet
    ''' and range. Only ebbcount flows back to the caller, set to the number of buildings listed.
    ''' Every Excel call is late-bound on Object and is resolved at run time.
    ''' </summary>
    Private Sub FormatierungKnotenbericht(ByVal xlapp As Object, ByVal xlblatt As Object, ByVal xlzelle As Object, ByVal Bruttoflaeche As String, ByVal Nettoflaeche As String, ByRef ebbcount As Integer, ByVal BehFlaeBezug As Double)
        Try

            xlblatt = xlapp.Worksheets("Poolübersicht")
            xlblatt.Select()
            WriteToExcelzelle(xlblatt, xlzelle, "C46", tbendjahr.Value.ToString)
            WriteToExcelzelle(xlblatt, xlzelle, "D42", tbendjahr.Value.ToString)
            WriteToExcelzelle(xlblatt, xlzelle, "E46", tbhgtbasis.Value.ToString)
            ' FormatNumber turns each area into a two-decimal string in the current culture's
            ' format, so the cells receive text already rounded to two places.
            WriteToExcelzelle(xlblatt, xlzelle, "E40", FormatNumber(Nettoflaeche, 2))
            WriteToExcelzelle(xlblatt, xlzelle, "E41", FormatNumber(Bruttoflaeche, 2))
            WriteToExcelzelle(xlblatt, xlzelle, "E42", FormatNumber(BehFlaeBezug, 2))
            'E42 Behaute Fläche

            Dim sqlstatement1 As String
            Dim tablerecords1 As DataTable

            ' m_EbbTypID is pasted into the IN list as is, so it must already be a comma-separated
            ' list of IDs. One matching type writes its label to A19, several write the group of
            ' the first row, and none leaves A19 unchanged.
            sqlstatement1 = "select typbezeichnung,typ_id,typgruppe from t_em_ebbtyp where typ_id in (" & m_EbbTypID & ")"
            tablerecords1 = m_datasource.RunQuery(sqlstatement1)

            If tablerecords1.Rows.Count = 1 Then
                WriteToExcelzelle(xlblatt, xlzelle, "A19", tablerecords1.Rows(0)("typbezeichnung").ToString)
            ElseIf tablerecords1.Rows.Count > 1 Then
                WriteToExcelzelle(xlblatt, xlzelle, "A19", tablerecords1.Rows(0)("typgruppe").ToString)
            End If


            ' Builds one distinct row per building that has counted meters, together with a
            ' display address. The inner joins drop meters with no matching supplier or building
            ' type. If any address part is NULL, SQL Server's default null handling makes adresse
            ' NULL, and ToString then writes an empty cell.
            sqlstatement1 = "select distinct zae.ebb_id,t_em_ebb.bezeichnung,t_em_ebb.bezeichnung + ', ' + strasse+ ', ' +t_em_ebb.plz+ ' ' +t_em_ebb.ort as adresse" & vbNewLine
            sqlstatement1 = sqlstatement1 & " from t_em_zaehler zae left join t_em_ebb on zae.ebb_id = t_em_ebb.ebb_id " & vbNewLine
            sqlstatement1 = sqlstatement1 & " left join t_em_energie on zae.energietraeger = t_em_energie.ent_id " & vbNewLine
            sqlstatement1 = sqlstatement1 & " left join t_em_verbrauch vb on vb.zaehler_id = zae.zaehler_id and vb.ebb_id = t_em_ebb.ebb_id " & vbNewLine
            sqlstatement1 = sqlstatement1 & " inner join t_em_versorger versorg on versorg.versorger_id = zae.versorger_id " & vbNewLine
            sqlstatement1 = sqlstatement1 & " inner join t_em_ebbtyp on t_em_ebb.typ_id = t_em_ebbtyp.typ_id left join t_em_tarif on vb.tarif_id = t_em_tarif.tarif_id " & vbNewLine

            ' With no building list, only the year range filters the rows. With a list, rows are
            ' also limited to those IDs, and the base year tbhgtbasis is accepted outside the
            ' range. Years are compared as quoted strings. Because the WHERE clause tests vb.jahr,
            ' buildings with no matching consumption row drop out despite the left join.
            If m_AuflistungEbbID = Nothing OrElse m_AuflistungEbbID.ToString() = String.Empty Then
                sqlstatement1 = sqlstatement1 & " where zae.zaehl_ja = 'J' and  vb.jahr >= '" & tbStartjahr.Value.ToString & "' and vb.jahr <= '" & tbendjahr.Value.ToString & "'" & vbNewLine
            Else
                sqlstatement1 = sqlstatement1 & " where zae.zaehl_ja = 'J' and  zae.ebb_id in (" & m_AuflistungEbbID & ")    and (vb.jahr >= '" & tbStartjahr.Value.ToString & "' and vb.jahr <= '" & tbendjahr.Value.ToString & "' or vb.jahr='" & tbhgtbasis.Value.ToString & "')" & vbNewLine
            End If

            sqlstatement1 = sqlstatement1 & " order by t_em_ebb.bezeichnung"
            tablerecords1 = m_datasource.RunQuery(sqlstatement1)

            ebbcount = tablerecords1.Rows.Count
            ' The overview list starts at row 20, and rows 20 to 32 are written directly for the
            ' first 13 buildings. From the 14th building on, a row is inserted at the write
            ' position first, which pushes the rows below down. Example: 15 buildings insert two
            ' rows, fill rows 20 to 34, and set insertrow to 2.
            Dim j As Integer = 20
            Dim insertrow As Integer = 0
            For i = 0 To tablerecords1.Rows.Count - 1
                If i > 12 Then
                    'Zeile einfügen, damit alle Felder bei Umrechnungen die gleichen Formeln haben
                    xlzelle = xlblatt.Range("A" & j, "Z" & j) ''Zelle auswählen
                    xlzelle.Select()
                    xlzelle.Rows.Insert()
                    insertrow += 1
                End If
                WriteToExcelzelle(xlblatt, xlzelle, "A" & j, tablerecords1.Rows(i)("adresse").ToString)
                j += 1
            Next i

            ' The EBB sheet lists the same buildings in the same order from row 2, with the ID in
            ' column A and the name in column B.
            xlblatt = xlapp.Worksheets("EBB")
            xlblatt.Select()
            j = 2
            For i = 0 To tablerecords1.Rows.Count - 1
                WriteToExcelzelle(xlblatt, xlzelle, "A" & j, tablerecords1.Rows(i)("ebb_id").ToString)
                WriteToExcelzelle(xlblatt, xlzelle, "B" & j, tablerecords1.Rows(i)("bezeichnung").ToString)
                j += 1
            Next i

            ' These hold the displayed end-year figures: 0 from EKZ-Wärme, 4 from KKZ-Wärme, 1
            ' from EKZ-Strom, 5 from KKZ-Strom, 2 from KZ-Wasser, 6 from KKZ-Wasser, and 3 from
            ' M2. A value that is never read stays empty and counts as not numeric.
            Dim charfeld0 As String = ""
            Dim charfeld1 As String = ""
            Dim charfeld2 As String = ""
            Dim charfeld3 As String = ""
            Dim charfeld4 As String = ""
            Dim charfeld5 As String = ""
            Dim charfeld6 As String = ""

            xlblatt = xlapp.Worksheets("EKZ-Wärme")
            xlblatt.Select()
            xlblatt.Columns("B:Z").EntireColumn.AutoFit
            ' Each cell of rows 8 to 110 and columns 2 to 33 goes through ExcelzellenAuf0Setzen
            ' one call at a time, which is 3,296 calls per sheet.
            For i = 8 To 110
                For j = 2 To 33
                    ExcelzellenAuf0Setzen(xlblatt, i, j)
                Next
            Next
            ' The grouping range starts ten rows below the building count. For 15 buildings the
            ' call passes "A25" and "A101" with "R". The same call repeats on every key-figure
            ' sheet.
            ExcelZellenSpaltenGruppieren(xlblatt, xlzelle, "A" & (tablerecords1.Rows.Count + 10), "A101", "R")
            ' The base, start and end years are passed as strings from the form's year controls.
            ExcelJahreGruppieren(xlblatt, xlzelle, tbhgtbasis.Value.ToString, tbStartjahr.Value.ToString, tbendjahr.Value.ToString) 'mit der option col
            ' Row 102 in the end-year column holds the key figure. .Text returns what the cell
            ' displays, so its column is fitted before the read and narrowed afterwards. An error
            ' value is not numeric and leaves the overview cell blank.
            xlblatt.Cells(102, GetColumnNumber(tbendjahr.Value.ToString)).EntireColumn.AutoFit()
            charfeld0 = xlblatt.Cells(102, GetColumnNumber(tbendjahr.Value.ToString)).text
            ' ShowLevels(1, 1) then collapses both the row outline and the column outline to their
            ' first level.
            xlblatt.columns("B:Z").ColumnWidth = 4.43 'oder den monaten werden fehlerhafte spalten zu langen ' 2019 breite ist 4.43
            xlblatt.Outline.ShowLevels(RowLevels:=1, ColumnLevels:=1)

            xlblatt = xlapp.Worksheets("KKZ-Wärme")
            xlblatt.Select()
            xlblatt.Columns("B:Z").EntireColumn.AutoFit
            For i = 8 To 110
                For j = 2 To 33
                    ExcelzellenAuf0Setzen(xlblatt, i, j)
                Next
            Next
            ExcelZellenSpaltenGruppieren(xlblatt, xlzelle, "A" & (tablerecords1.Rows.Count + 10), "A101", "R")
            ExcelJahreGruppieren(xlblatt, xlzelle, tbhgtbasis.Value.ToString, tbStartjahr.Value.ToString, tbendjahr.Value.ToString) 'mit der option col
            charfeld4 = xlblatt.Cells(102, GetColumnNumber(tbendjahr.Value.ToString)).text
            xlblatt.columns("B:Z").ColumnWidth = 4.43 'oder den monaten werden fehlerhafte spalten zu langen ' 2019 breite ist 4.43
            xlblatt.Outline.ShowLevels(RowLevels:=1, ColumnLevels:=1)

            ' The Strom sheets skip the AutoFit, the fixed width and the ShowLevels call. Their
            ' row-102 text is therefore read at the template's column width.
            xlblatt = xlapp.Worksheets("EKZ-Strom")
            xlblatt.Select()
            For i = 8 To 110
                For j = 2 To 33
                    ExcelzellenAuf0Setzen(xlblatt, i, j)
                Next
            Next
            ExcelZellenSpaltenGruppieren(xlblatt, xlzelle, "A" & (tablerecords1.Rows.Count + 10), "A101", "R")
            ExcelJahreGruppieren(xlblatt, xlzelle, tbhgtbasis.Value.ToString, tbStartjahr.Value.ToString, tbendjahr.Value.ToString) 'mit der option col

            charfeld1 = xlblatt.Cells(102, GetColumnNumber(tbendjahr.Value.ToString)).text

            xlblatt = xlapp.Worksheets("KKZ-Strom")
            xlblatt.Select()
            For i = 8 To 110
                For j = 2 To 33
                    ExcelzellenAuf0Setzen(xlblatt, i, j)
                Next
            Next
            ExcelZellenSpaltenGruppieren(xlblatt, xlzelle, "A" & (tablerecords1.Rows.Count + 10), "A101", "R")
            ExcelJahreGruppieren(xlblatt, xlzelle, tbhgtbasis.Value.ToString, tbStartjahr.Value.ToString, tbendjahr.Value.ToString) 'mit der option col

            charfeld5 = xlblatt.Cells(102, GetColumnNumber(tbendjahr.Value.ToString)).text

            xlblatt = xlapp.Worksheets("KZ-Wasser")
            xlblatt.Select()
            xlblatt.Columns("B:Z").EntireColumn.AutoFit
            For i = 8 To 110
                For j = 2 To 33
                    ExcelzellenAuf0Setzen(xlblatt, i, j)
                Next
            Next
            ExcelZellenSpaltenGruppieren(xlblatt, xlzelle, "A" & (tablerecords1.Rows.Count + 10), "A101", "R")
            ExcelJahreGruppieren(xlblatt, xlzelle, tbhgtbasis.Value.ToString, tbStartjahr.Value.ToString, tbendjahr.Value.ToString) 'mit der option col
            charfeld2 = xlblatt.Cells(102, GetColumnNumber(tbendjahr.Value.ToString)).text
            xlblatt.columns("B:Z").ColumnWidth = 4.43 'oder den monaten werden fehlerhafte spalten zu langen ' 2019 breite ist 4.43
            xlblatt.Outline.ShowLevels(RowLevels:=1, ColumnLevels:=1)

            xlblatt = xlapp.Worksheets("KKZ-Wasser")
            xlblatt.Select()
            xlblatt.Columns("B:Z").EntireColumn.AutoFit
            For i = 8 To 110
                For j = 2 To 33
                    ExcelzellenAuf0Setzen(xlblatt, i, j)
                Next
            Next
            ExcelZellenSpaltenGruppieren(xlblatt, xlzelle, "A" & (tablerecords1.Rows.Count + 10), "A101", "R")
            ExcelJahreGruppieren(xlblatt, xlzelle, tbhgtbasis.Value.ToString, tbStartjahr.Value.ToString, tbendjahr.Value.ToString) 'mit der option col
            charfeld6 = xlblatt.Cells(102, GetColumnNumber(tbendjahr.Value.ToString)).text
            xlblatt.columns("B:Z").ColumnWidth = 4.43 'oder den monaten werden fehlerhafte spalten zu langen ' 2019 breite ist 4.43
            xlblatt.Outline.ShowLevels(RowLevels:=1, ColumnLevels:=1)

            ' CO2 and HGT are only grouped and nothing is read from them. M2 skips the clearing
            ' loop but supplies charfeld3.
            xlblatt = xlapp.Worksheets("CO2")
            xlblatt.Select()
            ExcelZellenSpaltenGruppieren(xlblatt, xlzelle, "A" & (tablerecords1.Rows.Count + 10), "A101", "R")
            ExcelJahreGruppieren(xlblatt, xlzelle, tbhgtbasis.Value.ToString, tbStartjahr.Value.ToString, tbendjahr.Value.ToString) 'mit der option col
            xlblatt = xlapp.Worksheets("M2")
            xlblatt.Select()
            ExcelZellenSpaltenGruppieren(xlblatt, xlzelle, "A" & (tablerecords1.Rows.Count + 10), "A101", "R")
            ExcelJahreGruppieren(xlblatt, xlzelle, tbhgtbasis.Value.ToString, tbStartjahr.Value.ToString, tbendjahr.Value.ToString) 'mit der option col
            charfeld3 = xlblatt.Cells(102, GetColumnNumber(tbendjahr.Value.ToString)).text

            xlblatt = xlapp.Worksheets("HGT")
            xlblatt.Select()
            ExcelZellenSpaltenGruppieren(xlblatt, xlzelle, "A" & (tablerecords1.Rows.Count + 10), "A101", "R")
            ExcelJahreGruppieren(xlblatt, xlzelle, tbhgtbasis.Value.ToString, tbStartjahr.Value.ToString, tbendjahr.Value.ToString) 'mit der option col

            ' Results are written back to the overview in rows that shift with insertrow. The EKZ
            ' figures go to row 50 + insertrow and the KKZ figures six rows lower, so with 15
            ' buildings they land in rows 52 and 58.
            xlblatt = xlapp.Worksheets("Poolübersicht")
            xlblatt.Select()

            If IsNumeric(charfeld0) = True Then
                WriteToExcelzelle(xlblatt, xlzelle, "A" & (20 + insertrow + 30), charfeld0)
            Else
                WriteToExcelzelle(xlblatt, xlzelle, "A" & (20 + insertrow + 30), "")
            End If

            If IsNumeric(charfeld1) = True Then
                WriteToExcelzelle(xlblatt, xlzelle, "B" & (20 + insertrow + 30), charfeld1)
            Else
                WriteToExcelzelle(xlblatt, xlzelle, "B" & (20 + insertrow + 30), "")
            End If

            ' Column C holds the sum of the heat and power figures, parsed with CDbl in the
            ' current culture; "12,5" and "7,5" under a German culture give 20. If either value is
            ' not numeric, C is left blank.
            If IsNumeric(charfeld1) = True AndAlso IsNumeric(charfeld0) = True Then
                WriteToExcelzelle(xlblatt, xlzelle, "C" & (20 + insertrow + 30), CStr(CDbl(charfeld1) + CDbl(charfeld0)))
            Else
                WriteToExcelzelle(xlblatt, xlzelle, "C" & (20 + insertrow + 30), "")
            End If

            If IsNumeric(charfeld2) = True Then
                WriteToExcelzelle(xlblatt, xlzelle, "D" & (20 + insertrow + 30), charfeld2)
            Else
                WriteToExcelzelle(xlblatt, xlzelle, "D" & (20 + insertrow + 30), "")
            End If

            ' The M2 figure goes to column E at row 42 + insertrow, with dots turned into commas.
            ' With no inserted rows that cell is E42, so a numeric M2 figure replaces the area
            ' written there at the start. A non-numeric figure leaves the cell as it was.
            If IsNumeric(charfeld3) = True Then
                WriteToExcelzelle(xlblatt, xlzelle, "E" & (20 + insertrow + 22), charfeld3.ToString.Replace(".", ","))
            End If

            If IsNumeric(charfeld4) = True Then
                WriteToExcelzelle(xlblatt, xlzelle, "A" & (20 + insertrow + 30 + 6), charfeld4)
            Else
                WriteToExcelzelle(xlblatt, xlzelle, "A" & (20 + insertrow + 30 + 6), "")
            End If

            If IsNumeric(charfeld5) = True Then
                WriteToExcelzelle(xlblatt, xlzelle, "B" & (20 + insertrow + 30 + 6), charfeld5)
            Else
                WriteToExcelzelle(xlblatt, xlzelle, "B" & (20 + insertrow + 30 + 6), "")
            End If

            ' This is the same sum as column C above, applied to the KKZ heat and power figures.
            If IsNumeric(charfeld5) = True AndAlso IsNumeric(charfeld4) = True Then
                WriteToExcelzelle(xlblatt, xlzelle, "C" & (20 + insertrow + 30 + 6), CStr(CDbl(charfeld5) + CDbl(charfeld4)))
            Else
                WriteToExcelzelle(xlblatt, xlzelle, "C" & (20 + insertrow + 30 + 6), "")
            End If

            If IsNumeric(charfeld6) = True Then
                WriteToExcelzelle(xlblatt, xlzelle, "D" & (20 + insertrow + 30 + 6), charfeld6)
            Else
                WriteToExcelzelle(xlblatt, xlzelle, "D" & (20 + insertrow + 30 + 6), "")
            End If

        Catch ex As Exception
            ' Any error in any step ends the remaining steps with a message box. The workbook
            ' stays partly filled, and ebbcount keeps whatever value it had reached.
            MsgBox("Fehler beim Formatieren " & ex.Message, MsgBoxStyle.Critical)
        End Try


    End Sub
#End Region

End Class
