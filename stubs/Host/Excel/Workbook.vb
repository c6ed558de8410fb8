' Stand-in for Excel's workbook and worksheet objects (Microsoft.Office.Interop.Excel.Workbook, Sheets,
' Worksheet, Outline, Pictures): a workbook is an EPPlus package held in memory; the worksheets wrap
' its sheets and add what EPPlus does not keep (active sheet, inserted pictures, charts in use).
Imports OfficeOpenXml

Namespace Microsoft.Office.Interop.Excel

    Public Class Workbook
        Friend ReadOnly Application As Application
        Friend ReadOnly Package As ExcelPackage
        Friend ActiveSheet As Worksheet
        Private m_dirty As Boolean

        Friend Sub New(app As Application, package As ExcelPackage)
            Application = app
            Me.Package = package
            package.Workbook.FormulaParserManager.AddOrReplaceFunction("sumproduct", New SumProduct(package.Workbook))
            Worksheets = New Sheets(Me)
            ActiveSheet = Worksheets.List(0)
            m_dirty = True
        End Sub

        Public ReadOnly Property Worksheets As Sheets

        ''' <summary>The chart whose chart object was activated last.</summary>
        Public Property ActiveChart As Chart
            Get
                Return m_activeChart
            End Get
            Friend Set(value As Chart)
                m_activeChart = value
            End Set
        End Property
        Private m_activeChart As Chart

        ''' <summary>Something was written: formulas are calculated again before the next read.</summary>
        Friend Sub Changed()
            m_dirty = True
            Application.Changed()
        End Sub

        ''' <summary>Calculates the formulas as Excel does automatically; a formula EPPlus cannot evaluate gets an error value.</summary>
        Friend Sub Calculate()
            m_dirty = False
            Try
                Package.Workbook.Calculate()
            Catch ex As Exception
                Diagnostics.Trace.WriteLine("Excel stand-in: " & ex.Message)
            End Try
        End Sub

        ''' <summary>Closes the workbook unsaved; the application keeps its other workbooks.</summary>
        Public Sub Close(Optional SaveChanges As Object = Nothing)
            With Application.Workbooks
                .List.Remove(Me)
                If .Active Is Me Then .Active = If(.List.Count > 0, .List(.List.Count - 1), Nothing)
            End With
        End Sub

        Friend Sub CalculateIfChanged()
            If m_dirty Then Calculate()
        End Sub
    End Class

    Public Class Sheets
        Private ReadOnly m_book As Workbook
        Friend ReadOnly List As New List(Of Worksheet)

        Friend Sub New(book As Workbook)
            m_book = book
            For Each ws As ExcelWorksheet In book.Package.Workbook.Worksheets
                List.Add(New Worksheet(book, ws))
            Next
        End Sub

        ''' <summary>A sheet by its position (from 1) or by its name, case ignored, as Excel finds it.</summary>
        Default Public ReadOnly Property Item(Index As Object) As Object
            Get
                If TypeOf Index Is String Then
                    Dim found = List.Find(Function(s) String.Equals(s.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                    If found Is Nothing Then Throw New ArgumentException("Blatt nicht vorhanden: " & CStr(Index))
                    Return found
                End If
                Return List(CInt(Index) - 1)
            End Get
        End Property

        ''' <summary>A new sheet before the active one; it becomes the active sheet.</summary>
        Public Function Add() As Worksheet
            Dim n As Integer = List.Count + 1
            While List.Exists(Function(s) String.Equals(s.Name, "Tabelle" & n, StringComparison.OrdinalIgnoreCase))
                n += 1
            End While
            Dim sheets = m_book.Package.Workbook.Worksheets
            Dim added As New Worksheet(m_book, sheets.Add("Tabelle" & n))
            sheets.MoveBefore(added.Name, m_book.ActiveSheet.Name)
            List.Insert(List.IndexOf(m_book.ActiveSheet), added)
            m_book.ActiveSheet = added
            m_book.Changed()
            Return added
        End Function
    End Class

    Public Class Worksheet
        Friend ReadOnly Book As Workbook
        Friend ReadOnly Data As ExcelWorksheet
        Friend ReadOnly ChartList As New Dictionary(Of String, ChartObject)(StringComparer.OrdinalIgnoreCase)
        ''' <summary>The last row and column that were grouped, so that ShowLevels knows how far to look.</summary>
        Friend OutlineRows, OutlineColumns As Integer

        Friend Sub New(book As Workbook, data As ExcelWorksheet)
            Me.Book = book
            Me.Data = data
            Outline = New Outline(Me)
            Pictures = New Pictures()
            For Each shape In data.Drawings
                If TypeOf shape Is OfficeOpenXml.Drawing.Chart.ExcelChart Then ChartList.Add(shape.Name, New ChartObject(Book))
            Next
        End Sub

        Public Property Name As String
            Get
                Return Data.Name
            End Get
            Set(value As String)
                Data.Name = value
                Book.Changed()
            End Set
        End Property

        ''' <summary>-1 visible, 0 hidden (xlSheetHidden).</summary>
        Public Property Visible As Integer
            Get
                Return If(Data.Hidden = eWorkSheetHidden.Visible, -1, 0)
            End Get
            Set(value As Integer)
                Data.Hidden = If(value = 0, eWorkSheetHidden.Hidden, eWorkSheetHidden.Visible)
                Book.Changed()
            End Set
        End Property

        ''' <summary>Range("A1"), Range("A1:Z50"), Range("A1: CL50"), Range("A:A"), or the block between two cells or ranges.</summary>
        Public Function Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Excel.Range
            Dim a As Excel.Range = If(TypeOf Cell1 Is Excel.Range, Cell1, Excel.Range.Parse(Me, CStr(Cell1)))
            If Cell2 Is Nothing Then Return a
            Dim b As Excel.Range = If(TypeOf Cell2 Is Excel.Range, Cell2, Excel.Range.Parse(Me, CStr(Cell2)))
            Return New Excel.Range(Me, Math.Min(a.Row1, b.Row1), Math.Min(a.Col1, b.Col1), Math.Max(a.Row2, b.Row2), Math.Max(a.Col2, b.Col2))
        End Function

        Public ReadOnly Property Cells As Excel.Range
            Get
                Return New Excel.Range(Me, 1, 1, ExcelPackage.MaxRows, ExcelPackage.MaxColumns)
            End Get
        End Property

        Public ReadOnly Property Rows As Excel.Range
            Get
                Return Cells.Rows
            End Get
        End Property

        Public ReadOnly Property Columns As Excel.Range
            Get
                Return Cells.Columns
            End Get
        End Property

        Public ReadOnly Property UsedRange As Excel.Range
            Get
                If Data.Dimension Is Nothing Then Return New Excel.Range(Me, 1, 1, 1, 1)
                Return New Excel.Range(Me, Data.Dimension.Start.Row, Data.Dimension.Start.Column, Data.Dimension.End.Row, Data.Dimension.End.Column)
            End Get
        End Property

        Public ReadOnly Property Outline As Outline

        Public ReadOnly Property Pictures As Pictures

        Public Function ChartObjects(Index As Object) As Object
            Return ChartList(CStr(Index))
        End Function

        Public Function [Select]() As Object
            Book.ActiveSheet = Me
            Book.Changed()
            Return True
        End Function

        Public Function Activate() As Object
            Return [Select]()
        End Function
    End Class

    Public Class Outline
        Private ReadOnly m_sheet As Worksheet

        Friend Sub New(sheet As Worksheet)
            m_sheet = sheet
        End Sub

        ''' <summary>Shows only the rows and columns above the given outline levels, as collapsing the groups does.</summary>
        Public Function ShowLevels(Optional RowLevels As Object = Nothing, Optional ColumnLevels As Object = Nothing) As Object
            If RowLevels IsNot Nothing Then
                For r As Integer = 1 To m_sheet.OutlineRows
                    m_sheet.Data.Row(r).Hidden = m_sheet.Data.Row(r).OutlineLevel >= CInt(RowLevels)
                Next
            End If
            If ColumnLevels IsNot Nothing Then
                For c As Integer = 1 To m_sheet.OutlineColumns
                    m_sheet.Data.Column(c).Hidden = m_sheet.Data.Column(c).OutlineLevel >= CInt(ColumnLevels)
                Next
            End If
            Return True
        End Function
    End Class

    Public Class Pictures
        Friend ReadOnly List As New List(Of Picture)

        ''' <summary>Places the picture file on the sheet; the stand-in keeps its name and position.</summary>
        Public Function Insert(Filename As String) As Picture
            Dim pic As New Picture With {.FileName = Filename}
            List.Add(pic)
            Return pic
        End Function
    End Class

    Public Class Picture
        Public Property FileName As String
        Public Property Top As Double
        Public Property Left As Double
        Public Property Height As Double

        ''' <summary>The picture's shape, whose position the reports set; here the picture itself.</summary>
        Public ReadOnly Property ShapeRange As Picture
            Get
                Return Me
            End Get
        End Property
    End Class

End Namespace
