' Stand-in for Excel's Range object (Microsoft.Office.Interop.Excel.Range, with Font and Interior): a
' block of cells of one sheet, read and written in the sheet's EPPlus package the way Excel's automation
' does it (1-based 2-D arrays, text turned into numbers, "=" turning text into a formula).
Imports System.Globalization
Imports OfficeOpenXml

Namespace Microsoft.Office.Interop.Excel

    Public Class Range
        Friend ReadOnly Sheet As Worksheet
        Friend ReadOnly Row1, Col1, Row2, Col2 As Integer
        ''' <summary>0 a block of cells, 1 its rows (Rows, EntireRow), 2 its columns (Columns, EntireColumn).</summary>
        Private ReadOnly m_kind As Integer

        Friend Sub New(sheet As Worksheet, row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer, Optional kind As Integer = 0)
            If row1 < 1 OrElse col1 < 1 OrElse row2 > ExcelPackage.MaxRows OrElse col2 > ExcelPackage.MaxColumns OrElse row1 > row2 OrElse col1 > col2 Then
                Throw New ArgumentException("Ungültiger Bereich")
            End If
            Me.Sheet = sheet
            Me.Row1 = row1 : Me.Col1 = col1 : Me.Row2 = row2 : Me.Col2 = col2
            m_kind = kind
        End Sub

        ''' <summary>"A1", "A1:Z50", "A1: CL50", "A:CZ" (blanks and case ignored).</summary>
        Friend Shared Function Parse(sheet As Worksheet, address As String) As Range
            Dim parts = address.Replace(" ", "").Replace("$", "").ToUpperInvariant().Split(":"c)
            Dim r1, c1, r2, c2 As Integer
            ParseCell(parts(0), r1, c1, False)
            ParseCell(parts(parts.Length - 1), r2, c2, True)
            Return New Range(sheet, r1, c1, r2, c2)
        End Function

        Private Shared Sub ParseCell(text As String, ByRef row As Integer, ByRef col As Integer, isEnd As Boolean)
            Dim i As Integer = 0
            col = 0
            While i < text.Length AndAlso Char.IsLetter(text(i))
                col = col * 26 + AscW(text(i)) - 64
                i += 1
            End While
            row = If(i < text.Length, Integer.Parse(text.Substring(i), CultureInfo.InvariantCulture), 0)
            If col = 0 Then col = If(isEnd, ExcelPackage.MaxColumns, 1)
            If row = 0 Then row = If(isEnd, ExcelPackage.MaxRows, 1)
        End Sub

        Private ReadOnly Property Data As ExcelRange
            Get
                Return Sheet.Data.Cells(Row1, Col1, Row2, Col2)
            End Get
        End Property

        ''' <summary>rng(r, c) is the cell r rows and c columns from the top left (1 = itself); Rows(n) picks a row and
        ''' Columns("A:C") (any address) a block of the sheet. Setting it writes the cell's value.</summary>
        Default Public Property Item(RowIndex As Object, Optional ColumnIndex As Object = Nothing) As Object
            Get
                If TypeOf RowIndex Is String Then Return Parse(Sheet, CStr(RowIndex))
                Dim n As Integer = CInt(RowIndex)
                If m_kind = 1 Then Return New Range(Sheet, Row1 + n - 1, Col1, Row1 + n - 1, Col2)
                Return New Range(Sheet, Row1 + n - 1, Col1 + CInt(ColumnIndex) - 1, Row1 + n - 1, Col1 + CInt(ColumnIndex) - 1)
            End Get
            Set(value As Object)
                CType(Item(RowIndex, ColumnIndex), Range).Value = value
            End Set
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(Sheet, Row1, Col1, Row2, Col2, 1)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(Sheet, Row1, Col1, Row2, Col2, 2)
            End Get
        End Property

        Public ReadOnly Property EntireRow As Range
            Get
                Return New Range(Sheet, Row1, 1, Row2, ExcelPackage.MaxColumns, 1)
            End Get
        End Property

        Public ReadOnly Property EntireColumn As Range
            Get
                Return New Range(Sheet, 1, Col1, ExcelPackage.MaxRows, Col2, 2)
            End Get
        End Property

        Public ReadOnly Property Column As Integer
            Get
                Return Col1
            End Get
        End Property

        ''' <summary>Value of one cell, or a 1-based (row, column) array of the block; numbers as Double, dates as Date.</summary>
        Public Property Value As Object
            Get
                Return Read(False)
            End Get
            Set(value As Object)
                Write(value)
            End Set
        End Property

        ''' <summary>As Value, with dates as numbers.</summary>
        Public Property Value2 As Object
            Get
                Return Read(True)
            End Get
            Set(value As Object)
                Write(value)
            End Set
        End Property

        ''' <summary>The first cell as shown, with its number format.</summary>
        Public ReadOnly Property Text As String
            Get
                Sheet.Book.CalculateIfChanged()
                Return Sheet.Data.Cells(Row1, Col1).Text
            End Get
        End Property

        ''' <summary>A formula in the German form (";" between arguments); the names the reports use are turned into Excel's own.</summary>
        Public WriteOnly Property FormulaLocal As String
            Set(value As String)
                Data.Formula = value.TrimStart("="c).Replace(";", ",").Replace("SUMMEWENN(", "SUMIF(")
                Sheet.Book.Changed()
            End Set
        End Property

        Public Property NumberFormat As Object
            Get
                Return Sheet.Data.Cells(Row1, Col1).Style.Numberformat.Format
            End Get
            Set(value As Object)
                Data.Style.Numberformat.Format = CStr(value)
                Sheet.Book.Changed()
            End Set
        End Property

        Public ReadOnly Property Font As Font
            Get
                Return New Font(Me)
            End Get
        End Property

        Public ReadOnly Property Interior As Interior
            Get
                Return New Interior(Me)
            End Get
        End Property

        Friend ReadOnly Property Style As OfficeOpenXml.Style.ExcelStyle
            Get
                Return Data.Style
            End Get
        End Property

        Public Property RowHeight As Double
            Get
                Return Sheet.Data.Row(Row1).Height
            End Get
            Set(value As Double)
                For r As Integer = Row1 To Row2
                    Sheet.Data.Row(r).Height = value
                Next
            End Set
        End Property

        Public Property ColumnWidth As Double
            Get
                Return Sheet.Data.Column(Col1).Width
            End Get
            Set(value As Double)
                For c As Integer = Col1 To Col2
                    Sheet.Data.Column(c).Width = value
                Next
            End Set
        End Property

        ''' <summary>Position and size in points, from the row heights and column widths.</summary>
        Public ReadOnly Property Top As Double
            Get
                Return RowsHeight(1, Row1 - 1)
            End Get
        End Property

        Public ReadOnly Property Left As Double
            Get
                Dim sum As Double = 0
                For c As Integer = 1 To Col1 - 1
                    sum += (Sheet.Data.Column(c).Width * 7 + 5) * 0.75
                Next
                Return sum
            End Get
        End Property

        Public ReadOnly Property Height As Double
            Get
                Return RowsHeight(Row1, Row2)
            End Get
        End Property

        Private Function RowsHeight(fromRow As Integer, toRow As Integer) As Double
            Dim sum As Double = 0
            For r As Integer = fromRow To toRow
                sum += Sheet.Data.Row(r).Height
            Next
            Return sum
        End Function

        Public Function [Select]() As Object
            Return True
        End Function

        ''' <summary>Columns get the width of their longest text; rows the standard height.</summary>
        Public Function AutoFit() As Object
            If m_kind = 1 Then
                Dim last As Integer = If(Sheet.Data.Dimension Is Nothing, 0, Math.Min(Row2, Sheet.Data.Dimension.End.Row))
                For r As Integer = Row1 To last
                    Sheet.Data.Row(r).Height = Sheet.Data.DefaultRowHeight
                Next
            Else
                Data.AutoFitColumns()
            End If
            Sheet.Book.Changed()
            Return True
        End Function

        ''' <summary>Deletes the rows (the reports delete EntireRow); the rows below move up.</summary>
        Public Function Delete() As Object
            Sheet.Data.DeleteRow(Row1, Row2 - Row1 + 1)
            Sheet.Book.Changed()
            Return True
        End Function

        ''' <summary>Inserts as many empty rows before the first row; the rows below move down.</summary>
        Public Function Insert() As Object
            Sheet.Data.InsertRow(Row1, Row2 - Row1 + 1)
            Sheet.Book.Changed()
            Return True
        End Function

        ''' <summary>Rows(…).Group() or Columns(…).Group(): one outline level more.</summary>
        Public Function Group() As Object
            If m_kind = 2 Then
                For c As Integer = Col1 To Col2
                    Sheet.Data.Column(c).OutlineLevel += 1
                Next
                Sheet.OutlineColumns = Math.Max(Sheet.OutlineColumns, Col2)
            Else
                For r As Integer = Row1 To Row2
                    Sheet.Data.Row(r).OutlineLevel += 1
                Next
                Sheet.OutlineRows = Math.Max(Sheet.OutlineRows, Row2)
            End If
            Return True
        End Function

        ''' <summary>Sorts the rows of the block by the column of Key1; Order1 2 is descending. As in Excel, the sort is
        ''' stable, numbers come before text (after it when descending) and empty cells stay last.</summary>
        Public Function Sort(Optional Key1 As Object = Nothing, Optional Order1 As Object = Nothing, Optional DataOption1 As Object = Nothing,
                             Optional OrderCustom As Object = Nothing, Optional MatchCase As Object = Nothing, Optional Orientation As Object = Nothing) As Object
            Dim key As Integer = CType(Key1, Range).Col1 - Col1
            Dim sign As Integer = If(Order1 IsNot Nothing AndAlso CInt(Order1) = 2, -1, 1)
            Dim lines As New List(Of Object())
            For r As Integer = Row1 To Row2
                Dim line(Col2 - Col1) As Object
                For c As Integer = Col1 To Col2
                    Dim cell = Sheet.Data.Cells(r, c)
                    line(c - Col1) = If(cell.Formula <> "", "=" & cell.Formula, cell.Value)
                Next
                lines.Add(line)
            Next
            Dim sorted = lines.OrderBy(Function(line) line(key), Comparer(Of Object).Create(Function(a, b) CompareCells(a, b, sign))).ToList()
            For r As Integer = Row1 To Row2
                For c As Integer = Col1 To Col2
                    SetCell(r, c, sorted(r - Row1)(c - Col1), False)
                Next
            Next
            Sheet.Book.Changed()
            Return True
        End Function

        Private Shared Function CompareCells(a As Object, b As Object, sign As Integer) As Integer
            Dim ka As Integer = SortClass(a), kb As Integer = SortClass(b)
            If ka = 9 OrElse kb = 9 OrElse ka <> kb Then Return If(ka = 9 OrElse kb = 9, ka.CompareTo(kb), sign * ka.CompareTo(kb))
            If ka = 0 Then Return sign * Convert.ToDouble(a).CompareTo(Convert.ToDouble(b))
            Return sign * String.Compare(Convert.ToString(a), Convert.ToString(b), StringComparison.CurrentCultureIgnoreCase)
        End Function

        ''' <summary>0 number, 1 text, 2 anything else, 9 empty.</summary>
        Private Shared Function SortClass(v As Object) As Integer
            If v Is Nothing OrElse (TypeOf v Is String AndAlso CStr(v) = "") Then Return 9
            If IsNumber(v) Then Return 0
            Return If(TypeOf v Is String, 1, 2)
        End Function

        Private Shared Function IsNumber(v As Object) As Boolean
            Dim code = Type.GetTypeCode(v.GetType())
            Return code >= TypeCode.SByte AndAlso code <= TypeCode.Decimal
        End Function

        Private Function Read(datesAsNumbers As Boolean) As Object
            Sheet.Book.CalculateIfChanged()
            If Row1 = Row2 AndAlso Col1 = Col2 Then Return CellValue(Row1, Col1, datesAsNumbers)
            Dim values = Array.CreateInstance(GetType(Object), {Row2 - Row1 + 1, Col2 - Col1 + 1}, {1, 1})
            For r As Integer = Row1 To Row2
                For c As Integer = Col1 To Col2
                    values.SetValue(CellValue(r, c, datesAsNumbers), r - Row1 + 1, c - Col1 + 1)
                Next
            Next
            Return values
        End Function

        Private Function CellValue(r As Integer, c As Integer, datesAsNumbers As Boolean) As Object
            Dim v = Sheet.Data.GetValue(r, c)
            If v Is Nothing Then Return Nothing
            If TypeOf v Is Date AndAlso datesAsNumbers Then Return CDate(v).ToOADate()
            If IsNumber(v) Then Return Convert.ToDouble(v)
            Return v
        End Function

        ''' <summary>A 2-D array fills the block from its top left (any lower bounds); anything else goes into every cell.</summary>
        Private Sub Write(value As Object)
            Dim values = TryCast(value, Array)
            If values IsNot Nothing AndAlso values.Rank = 2 Then
                Dim lastRow = Math.Min(Row2, Row1 + values.GetLength(0) - 1), lastCol = Math.Min(Col2, Col1 + values.GetLength(1) - 1)
                For r As Integer = Row1 To lastRow
                    For c As Integer = Col1 To lastCol
                        SetCell(r, c, values.GetValue(values.GetLowerBound(0) + r - Row1, values.GetLowerBound(1) + c - Col1), True)
                    Next
                Next
            Else
                For r As Integer = Row1 To Row2
                    For c As Integer = Col1 To Col2
                        SetCell(r, c, value, True)
                    Next
                Next
            End If
            Sheet.Book.Changed()
        End Sub

        ''' <summary>Nothing or DBNull empties the cell; "=…" is a formula; with convert, text that reads as a number in
        ''' the current culture becomes that number (a short date that date) unless the cell is formatted as text ("@"), as Excel does.</summary>
        Private Sub SetCell(r As Integer, c As Integer, v As Object, convert As Boolean)
            Dim cell = Sheet.Data.Cells(r, c)
            If v Is Nothing OrElse TypeOf v Is DBNull Then
                If cell.Value IsNot Nothing OrElse cell.Formula <> "" Then cell.Value = Nothing
                Return
            End If
            Dim s = TryCast(v, String)
            If s IsNot Nothing AndAlso s.Length > 1 AndAlso s.StartsWith("=") Then
                cell.Formula = s.Substring(1)
                Return
            End If
            Dim number As Double
            Dim datum As Date
            If convert AndAlso s IsNot Nothing AndAlso cell.Style.Numberformat.Format <> "@" AndAlso
                Date.TryParseExact(s, CultureInfo.CurrentCulture.DateTimeFormat.GetAllDateTimePatterns("d"), CultureInfo.CurrentCulture, DateTimeStyles.None, datum) Then
                v = datum
            ElseIf convert AndAlso s IsNot Nothing AndAlso cell.Style.Numberformat.Format <> "@" AndAlso
                Double.TryParse(s, NumberStyles.Float Or NumberStyles.AllowThousands, CultureInfo.CurrentCulture, number) Then
                v = number
            End If
            cell.Value = v
        End Sub
    End Class

    Public Class Font
        Private ReadOnly m_range As Range
        Private m_bold As Boolean
        Private m_size As Double = 11

        ''' <summary>The font of a range, or (range Nothing) of a chart title.</summary>
        Friend Sub New(range As Range)
            m_range = range
        End Sub

        Public Property Bold As Boolean
            Get
                Return If(m_range Is Nothing, m_bold, m_range.Style.Font.Bold)
            End Get
            Set(value As Boolean)
                If m_range Is Nothing Then m_bold = value Else m_range.Style.Font.Bold = value : m_range.Sheet.Book.Changed()
            End Set
        End Property

        Public Property Size As Double
            Get
                Return If(m_range Is Nothing, m_size, m_range.Style.Font.Size)
            End Get
            Set(value As Double)
                If m_range Is Nothing Then m_size = value Else m_range.Style.Font.Size = CSng(value) : m_range.Sheet.Book.Changed()
            End Set
        End Property
    End Class

    Public Class Interior
        Private ReadOnly m_range As Range

        Friend Sub New(range As Range)
            m_range = range
        End Sub

        ''' <summary>A colour of Excel's standard palette (15 is grey), as a solid fill.</summary>
        Public Property ColorIndex As Integer
            Get
                Return m_range.Style.Fill.BackgroundColor.Indexed
            End Get
            Set(value As Integer)
                m_range.Style.Fill.PatternType = OfficeOpenXml.Style.ExcelFillStyle.Solid
                m_range.Style.Fill.BackgroundColor.Indexed = value
                m_range.Sheet.Book.Changed()
            End Set
        End Property
    End Class

End Namespace
