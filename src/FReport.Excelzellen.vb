' Writes values into Excel worksheet cells, builds collapsible column groups around year columns,
' and sorts a block of result rows. ExcelJahreGruppieren works out column numbers from year
' values, passes each column span to ExcelZellenSpaltenGruppieren, and then collapses the outline.
' Each routine selects the cells it works on and reports failures in a message box, except
' ExcelZellenSpaltenGruppieren, which ignores them.
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class FReport
    Inherits System.Windows.Forms.Form

#Region "Funktionen"

    ''' <summary>
    ''' Errors are reported to the user, so a bad cell address does not fail without notice.
    ''' </summary>
    Public Shared Sub WriteToExcelzelle(ByVal xlblatt As Object, ByVal xlzelle As Object, ByVal Zelle As String, ByVal wert As String)
        Try

            ' xlzelle is passed ByVal, so assigning it here does not change the caller's variable.
            xlzelle = xlblatt.Range(Zelle)
            xlzelle.Select()
            xlzelle.value = wert
        Catch ex As Exception
            MsgBox("Fehler beim Schreiben in Zelle " & Zelle & ": " & ex.Message, MsgBoxStyle.Critical)

        End Try
    End Sub

    Public Shared Sub ExcelzellenAuf0Setzen(ByVal xlblatt As Object, ByVal rowdel As Integer, ByVal coldel As Integer)
        ' Nicht mehr nutzen
    End Sub

    ''' <summary>
    ''' A RowOrColumn of "R" groups rows, and any other value groups columns.
    ''' </summary>
    Shared Sub ExcelZellenSpaltenGruppieren(ByVal xlblatt As Object, ByVal xlzelle As Object, ByVal range1 As Object, ByVal range2 As Object, ByVal RowOrColumn As String)
        Try

            ' Errors in this routine are swallowed, so ExcelJahreGruppieren's handler never
            ' receives them.
            xlzelle = xlblatt.Range(range1, range2)
            xlzelle.Select()
            If RowOrColumn = "R" Then
                xlzelle.Rows.Group()
            Else
                xlzelle.Columns.Group()
            End If
            ' Indexing (1, 1) gives the range's top-left cell, so the selection shrinks to one
            ' cell.
            xlzelle = xlzelle(1, 1)
            xlzelle.Select()
        Catch ex As Exception

        End Try
    End Sub

    Shared Sub ExcelJahreGruppieren(ByVal xlblatt As Object, ByVal xlzelle As Object, ByVal tbhgtBasisjahr As Integer, ByVal tbStartjahr As Integer, ByVal tbEndjahr As Integer)
        Try

            Dim ebc As Integer
            Dim endjahrspaltenzahl As Integer
            Dim startjahrspaltenzahl As Integer
            Dim Excelblattname As String = ""
            Dim range1 As Object
            Dim range2 As Object

            ' All three column numbers come from GetColumnNumber applied to the year written as
            ' text.
            ebc = GetColumnNumber(CStr(tbhgtBasisjahr))
            startjahrspaltenzahl = GetColumnNumber(CStr(tbStartjahr))
            endjahrspaltenzahl = GetColumnNumber(CStr(tbEndjahr))

            Excelblattname = xlblatt.name.ToString()

            'HGT AIDA gruppieren 1=366
            If tbhgtBasisjahr <> 1994 Then
                range1 = CType(xlblatt.cells, Excel.Range)(1, 2)
                ' This groups rows 1 to 150 across columns 2 to ebc-1; for example, ebc = 10
                ' groups columns 2 to 9.
                range2 = CType(xlblatt.cells, Excel.Range)(150, ebc - 1)
                ExcelZellenSpaltenGruppieren(xlblatt, xlzelle, range1, range2, "C")
            End If
            'Indizes 1=12
            range1 = CType(xlblatt.cells, Excel.Range)(1, ebc + 1)
            ' This group runs from the column after ebc up to three columns before the end year's
            ' column.
            range2 = CType(xlblatt.cells, Excel.Range)(150, endjahrspaltenzahl - 3)
            ExcelZellenSpaltenGruppieren(xlblatt, xlzelle, range1, range2, "C")

            'Energiebedarf gruppieren 1=14
            range1 = CType(xlblatt.cells, Excel.Range)(1, endjahrspaltenzahl + 1)
            ' The last group ends at fixed column 26, which is column Z.
            range2 = CType(xlblatt.cells, Excel.Range)(150, 26)
            ExcelZellenSpaltenGruppieren(xlblatt, xlzelle, range1, range2, "C")

            ' Level 1 collapses every group on the sheet down to its summary.
            xlblatt.Outline.ShowLevels(RowLevels:=1, ColumnLevels:=1)

        Catch ex As Exception
            MsgBox("Fehler beim Jahre Gruppieren " & ex.Message, MsgBoxStyle.Critical)

        End Try
    End Sub

    Private Sub ExcelErgebnisseSortieren(ByVal xlapp As Object, ByVal xlblatt As Object, ByVal xlzelle As Object, ByVal ebbcnt As Integer, ByVal Blattname As String, ByVal SpalteEndjahr As String)
        Try
            xlblatt = xlapp.Worksheets(Blattname)
            xlblatt.Select()
            Dim xl1 = "A10"
            ' The data rows start at row 10, so the block holds ebbcnt rows; for example, ebbcnt =
            ' 5 gives A10 to the end-year cell in row 14.
            Dim xl2 = SpalteEndjahr & CStr(ebbcnt + 9)
            xlzelle = xlblatt.Range(xl1, xl2)
            xlzelle.Select()
            Dim xl3 = SpalteEndjahr & "10"
            Dim xl4 = SpalteEndjahr & CStr(ebbcnt + 9)
            xlzelle.Select()
            ' Rows are ordered by the end-year column, and Order1 = 2 is descending.
            xlblatt.range(xl1, xl2).Sort(Key1:=xlblatt.Range(xl3), Order1:=2, DataOption1:=0, OrderCustom:=1,
                                         Matchcase:=False, Orientation:=1)

            xlzelle = xlzelle(1, 1)
            xlzelle.Select()

        Catch ex As Exception
            MsgBox("Fehler beim Ergebnisse Sortieren " & ex.Message, MsgBoxStyle.Critical)

        End Try

    End Sub

#End Region

End Class
