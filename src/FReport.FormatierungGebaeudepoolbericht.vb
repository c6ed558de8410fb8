' Fills a report workbook through late-bound Excel automation, driven by form fields and database
' lookups. It first writes the end year, base value and three areas into the "Poolübersicht" sheet
' and lists type designations from row 20 down. Then it visits a fixed sequence of sheets. On each
' it calls ExcelzellenGruppierenLoeschen with the start year, end year and base text, zeroes some
' cells through ExcelzellenAuf0Setzen from row 36 to m_IDX_Endjahr, and collapses the outline to
' level 1. The first error stops the whole sequence, so any sheet after the failing one is left
' untouched.
Imports ISHNET
Imports ISHNET.FormPrinting
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports System.Globalization
Imports System.math
Imports System.Drawing

Partial Public Class FReport
    Inherits System.Windows.Forms.Form
#Region "Functions"


    ''' <summary>
    ''' xlblatt and xlzelle are passed ByVal, so assigning new sheets and ranges to them here is
    ''' never seen by the caller. Each sheet is looked up by name, and a missing name throws, which
    ''' jumps to the catch block.
    ''' </summary>
    Private Sub FormatierungGebaeudepoolbericht(ByVal xlapp As Object, ByVal xlblatt As Object, ByVal xlzelle As Object, ByVal Bruttoflaeche As Double, ByVal Nettoflaeche As Double, ByVal BehFlaeBezug As Double)
        Try
            xlblatt = xlapp.Worksheets("Poolübersicht")
            xlblatt.Select()
            WriteToExcelzelle(xlblatt, xlzelle, "C46", tbendjahr.Value.ToString)
            WriteToExcelzelle(xlblatt, xlzelle, "E46", tbhgtbasis.Value.ToString)
            ' FormatNumber rounds to two decimals and uses the current culture's separators, so
            ' the cell receives text in that format.
            WriteToExcelzelle(xlblatt, xlzelle, "E40", FormatNumber(Nettoflaeche, 2))
            WriteToExcelzelle(xlblatt, xlzelle, "E41", FormatNumber(Bruttoflaeche, 2))
            WriteToExcelzelle(xlblatt, xlzelle, "E42", FormatNumber(BehFlaeBezug, 2))

            Dim arr() As String
            ' The comma split is only used in the else branch. An ID value of "3,7" gives
            ' {"3","7"}, which fills row 20 with the designation of type 3 and row 21 with that of
            ' type 7.
            arr = m_EbbTypID.ToString.Split(",")
            ' An empty selection or the value 1 lists every group head type instead of looking up
            ' individual IDs.
            If (m_EbbTypID.ToString = String.Empty OrElse m_EbbTypID = 1) Then

                ' This keeps only types whose designation equals their group, removes duplicates,
                ' and sorts them so the rows come out in alphabetical order.
                Dim sql As String = "select distinct typbezeichnung from t_em_ebbtyp where typbezeichnung = typgruppe order by typbezeichnung"
                Dim dtTyp As DataTable = m_datasource.RunQuery(sql)
                If dtTyp.Rows.Count > 0 Then

                    For i As Integer = 0 To dtTyp.Rows.Count - 1
                        ' Rows 20 to 30 (i = 0 to 10) already exist in the sheet. From i = 11 on,
                        ' a row spanning A to Z is inserted at the target row before writing,
                        ' which pushes everything below it down. With 13 types, rows are inserted
                        ' at 31 and 32.
                        If i > 10 Then
                            xlzelle = xlblatt.Range("A" & CStr(i + 20), "Z" & CStr(i + 20))
                            xlzelle.Select()
                            xlzelle.Rows.Insert()
                        End If
                        xlzelle = xlblatt.Range("A" & CStr(i + 20))
                        xlzelle.Select()

                        xlzelle.Value = dtTyp.Rows(i)("typbezeichnung").ToString
                    Next

                End If
            Else

                ' The same rule applies here: rows are inserted from the twelfth entry on, so the
                ' content below the list moves down one row per extra entry.
                For i As Integer = 0 To (arr.Length) - 1
                    If i > 10 Then
                        xlzelle = xlblatt.Range("A" & CStr(i + 20), "Z" & CStr(i + 20))
                        xlzelle.Select()
                        xlzelle.Rows.Insert()
                    End If
                    Dim sql As String = ""
                    Dim typId As Long
                    ' An entry that is not a number leaves typId at 0, and the query runs with
                    ' that value. Formatting with the invariant culture keeps the SQL digits free
                    ' of group separators.
                    Long.TryParse(arr(i), typId)
                    sql = " select typbezeichnung from t_em_ebbtyp where typ_id=" & typId.ToString(CultureInfo.InvariantCulture)

                    Dim dt As DataTable = m_datasource.RunQuery(sql)

                    xlzelle = xlblatt.Range("A" & CStr(i + 20))
                    xlzelle.Select()
                    ' When no row matches, the cell keeps whatever the template already holds.
                    ' Only the first returned row is used.
                    If dt.Rows.Count > 0 Then
                        xlzelle.Value = dt.Rows(0)("typbezeichnung").ToString
                    End If
                Next
            End If

            xlblatt = xlapp.Worksheets("EKZ-Wärme")
            xlblatt.Select()

            ' Sheets without "-Gesamt" pass False as the last argument to
            ' ExcelzellenGruppierenLoeschen, and the "-Gesamt" sheets pass True. The start year,
            ' end year and base values are passed as the raw textbox text.
            ExcelzellenGruppierenLoeschen(xlzelle, xlblatt, tbhgtbasis.Text, tbendjahr.Text, tbStartjahr.Text, False)

            ' This zeroes columns B to M (2 to 13) for each row from 36 to m_IDX_Endjahr. If
            ' m_IDX_Endjahr is below 36, the loop does not run.
            For Zeile = 36 To m_IDX_Endjahr
                For Spalte = 2 To 13
                    ExcelzellenAuf0Setzen(xlblatt, Zeile, Spalte)
                Next
            Next
            ' ShowLevels with 1 collapses the row and column groups to the outermost level, so
            ' only the summary rows and columns stay visible.
            xlblatt.Outline.ShowLevels(RowLevels:=1, ColumnLevels:=1)

            xlblatt = xlapp.Worksheets("KKZ-Wärme")
            xlblatt.Select()
            ExcelzellenGruppierenLoeschen(xlzelle, xlblatt, tbhgtbasis.Text, tbendjahr.Text, tbStartjahr.Text, False)
            For Zeile = 36 To m_IDX_Endjahr
                For Spalte = 2 To 13
                    ExcelzellenAuf0Setzen(xlblatt, Zeile, Spalte)
                Next
            Next
            xlblatt.Outline.ShowLevels(RowLevels:=1, ColumnLevels:=1)

            xlblatt = xlapp.Worksheets("EKZ-Wärme-Gesamt")
            xlblatt.Select()
            ' The "-Gesamt" sheets zero only columns B and C (2 and 3) over the same row range.
            ExcelzellenGruppierenLoeschen(xlzelle, xlblatt, tbhgtbasis.Text, tbendjahr.Text, tbStartjahr.Text, True)
            For Zeile = 36 To m_IDX_Endjahr
                For Spalte = 2 To 3
                    ExcelzellenAuf0Setzen(xlblatt, Zeile, Spalte)
                Next
            Next
            xlblatt.Outline.ShowLevels(RowLevels:=1, ColumnLevels:=1)

            xlblatt = xlapp.Worksheets("KKZ-Wärme-Gesamt")
            xlblatt.Select()
            ExcelzellenGruppierenLoeschen(xlzelle, xlblatt, tbhgtbasis.Text, tbendjahr.Text, tbStartjahr.Text, True)
            For Zeile = 36 To m_IDX_Endjahr
                For Spalte = 2 To 3
                    ExcelzellenAuf0Setzen(xlblatt, Zeile, Spalte)
                Next
            Next
            xlblatt.Outline.ShowLevels(RowLevels:=1, ColumnLevels:=1)

            ' The electricity sheets without "-Gesamt" get the grouping call and the outline
            ' collapse, but no zeroing.
            xlblatt = xlapp.Worksheets("EKZ-Strom")
            xlblatt.Select()
            ExcelzellenGruppierenLoeschen(xlzelle, xlblatt, tbhgtbasis.Text, tbendjahr.Text, tbStartjahr.Text, False)
            xlblatt.Outline.ShowLevels(RowLevels:=1, ColumnLevels:=1)

            xlblatt = xlapp.Worksheets("KKZ-Strom")
            xlblatt.Select()
            ExcelzellenGruppierenLoeschen(xlzelle, xlblatt, tbhgtbasis.Text, tbendjahr.Text, tbStartjahr.Text, False)
            xlblatt.Outline.ShowLevels(RowLevels:=1, ColumnLevels:=1)

            xlblatt = xlapp.Worksheets("EKZ-Strom-Gesamt")
            xlblatt.Select()
            ExcelzellenGruppierenLoeschen(xlzelle, xlblatt, tbhgtbasis.Text, tbendjahr.Text, tbStartjahr.Text, True)
            ' On the electricity totals sheet, only column C (3) is zeroed for each row.
            For Zeile = 36 To m_IDX_Endjahr
                ExcelzellenAuf0Setzen(xlblatt, Zeile, 3)
            Next
            xlblatt.Outline.ShowLevels(RowLevels:=1, ColumnLevels:=1)

            xlblatt = xlapp.Worksheets("KKZ-Strom-Gesamt")
            xlblatt.Select()
            ExcelzellenGruppierenLoeschen(xlzelle, xlblatt, tbhgtbasis.Text, tbendjahr.Text, tbStartjahr.Text, True)
            For Zeile = 36 To m_IDX_Endjahr
                ExcelzellenAuf0Setzen(xlblatt, Zeile, 3)
            Next
            xlblatt.Outline.ShowLevels(RowLevels:=1, ColumnLevels:=1)

            ' The water sheets follow the same pattern as the heat sheets: columns 2 to 13 on the
            ' detail sheets and columns 2 to 3 on the totals sheets.
            xlblatt = xlapp.Worksheets("KZ-Wasser")
            xlblatt.Select()
            ExcelzellenGruppierenLoeschen(xlzelle, xlblatt, tbhgtbasis.Text, tbendjahr.Text, tbStartjahr.Text, False)
            For Zeile = 36 To m_IDX_Endjahr
                For Spalte = 2 To 13
                    ExcelzellenAuf0Setzen(xlblatt, Zeile, Spalte)
                Next
            Next
            xlblatt.Outline.ShowLevels(RowLevels:=1, ColumnLevels:=1)

            xlblatt = xlapp.Worksheets("KKZ-Wasser")
            xlblatt.Select()
            ExcelzellenGruppierenLoeschen(xlzelle, xlblatt, tbhgtbasis.Text, tbendjahr.Text, tbStartjahr.Text, False)
            For Zeile = 36 To m_IDX_Endjahr
                For Spalte = 2 To 13
                    ExcelzellenAuf0Setzen(xlblatt, Zeile, Spalte)
                Next
            Next
            xlblatt.Outline.ShowLevels(RowLevels:=1, ColumnLevels:=1)

            xlblatt = xlapp.Worksheets("KZ-Wasser-Gesamt")
            xlblatt.Select()
            ExcelzellenGruppierenLoeschen(xlzelle, xlblatt, tbhgtbasis.Text, tbendjahr.Text, tbStartjahr.Text, True)
            For Zeile = 36 To m_IDX_Endjahr
                For Spalte = 2 To 3
                    ExcelzellenAuf0Setzen(xlblatt, Zeile, Spalte)
                Next
            Next
            xlblatt.Outline.ShowLevels(RowLevels:=1, ColumnLevels:=1)

            xlblatt = xlapp.Worksheets("KKZ-Wasser-Gesamt")
            xlblatt.Select()
            ExcelzellenGruppierenLoeschen(xlzelle, xlblatt, tbhgtbasis.Text, tbendjahr.Text, tbStartjahr.Text, True)
            For Zeile = 36 To m_IDX_Endjahr
                For Spalte = 2 To 3
                    ExcelzellenAuf0Setzen(xlblatt, Zeile, Spalte)
                Next
            Next
            xlblatt.Outline.ShowLevels(RowLevels:=1, ColumnLevels:=1)


            ' The CO2, M2 and HGT detail sheets get no zeroing. Their "-Gesamt" sheets zero only
            ' column 3.
            xlblatt = xlapp.Worksheets("CO2")
            xlblatt.Select()
            ExcelzellenGruppierenLoeschen(xlzelle, xlblatt, tbhgtbasis.Text, tbendjahr.Text, tbStartjahr.Text, False)
            xlblatt.Outline.ShowLevels(RowLevels:=1, ColumnLevels:=1)

            xlblatt = xlapp.Worksheets("CO2-Gesamt")
            xlblatt.Select()
            ExcelzellenGruppierenLoeschen(xlzelle, xlblatt, tbhgtbasis.Text, tbendjahr.Text, tbStartjahr.Text, True)
            For Zeile = 36 To m_IDX_Endjahr
                ExcelzellenAuf0Setzen(xlblatt, Zeile, 3)
            Next
            xlblatt.Outline.ShowLevels(RowLevels:=1, ColumnLevels:=1)

            xlblatt = xlapp.Worksheets("M2")
            xlblatt.Select()
            ExcelzellenGruppierenLoeschen(xlzelle, xlblatt, tbhgtbasis.Text, tbendjahr.Text, tbStartjahr.Text, False)
            xlblatt.Outline.ShowLevels(RowLevels:=1, ColumnLevels:=1)

            xlblatt = xlapp.Worksheets("M2-Gesamt")
            xlblatt.Select()
            ExcelzellenGruppierenLoeschen(xlzelle, xlblatt, tbhgtbasis.Text, tbendjahr.Text, tbStartjahr.Text, True)
            For Zeile = 36 To m_IDX_Endjahr
                ExcelzellenAuf0Setzen(xlblatt, Zeile, 3)
            Next
            xlblatt.Outline.ShowLevels(RowLevels:=1, ColumnLevels:=1)

            ' The HGT sheets are the last pair in the sequence. The workbook ends up with
            ' "HGT-Gesamt" selected.
            xlblatt = xlapp.Worksheets("HGT")
            xlblatt.Select()
            ExcelzellenGruppierenLoeschen(xlzelle, xlblatt, tbhgtbasis.Text, tbendjahr.Text, tbStartjahr.Text, False)
            xlblatt.Outline.ShowLevels(RowLevels:=1, ColumnLevels:=1)

            xlblatt = xlapp.Worksheets("HGT-Gesamt")
            xlblatt.Select()
            ExcelzellenGruppierenLoeschen(xlzelle, xlblatt, tbhgtbasis.Text, tbendjahr.Text, tbStartjahr.Text, True)
            For Zeile = 36 To m_IDX_Endjahr
                ExcelzellenAuf0Setzen(xlblatt, Zeile, 3)
            Next
            xlblatt.Outline.ShowLevels(RowLevels:=1, ColumnLevels:=1)
        Catch ex As Exception
            MsgBox("Fehler in der Formatierung." & ex.Message)
        End Try
    End Sub

#End Region


End Class
