' Stand-in for Excel's own window: what a report leaves open is shown in a plain window, one tab with a
' grid per visible sheet (the values as Excel displays them), so that a user sees the report.
Imports OfficeOpenXml

Namespace Microsoft.Office.Interop.Excel

    Friend Class ExcelWindow
        Inherits Form
        Private ReadOnly m_app As Application
        Private ReadOnly m_tabs As New TabControl With {.Dock = DockStyle.Fill}
        ''' <summary>The workbooks changed since the grids were filled.</summary>
        Friend Stale As Boolean = True

        Friend Sub New(app As Application)
            m_app = app
            Text = "Excel"
            Size = New Size(900, 600)
            Controls.Add(m_tabs)
            AddHandler System.Windows.Forms.Application.Idle, AddressOf OnIdle
        End Sub

        Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
            RemoveHandler System.Windows.Forms.Application.Idle, AddressOf OnIdle
            m_app.WindowClosed()
            MyBase.OnFormClosed(e)
        End Sub

        ''' <summary>The report's code runs without pause; the grids are filled once it has returned.</summary>
        Private Sub OnIdle(sender As Object, e As EventArgs)
            If Not Stale Then Return
            Stale = False
            m_tabs.TabPages.Clear()
            For Each book As Workbook In m_app.Workbooks.List
                book.CalculateIfChanged()
                For Each sheet As Worksheet In book.Worksheets.List
                    If sheet.Data.Hidden <> eWorkSheetHidden.Visible Then Continue For
                    Dim page As New TabPage(sheet.Name)
                    page.Controls.Add(SheetGrid(sheet.Data))
                    m_tabs.TabPages.Add(page)
                    If sheet Is book.ActiveSheet Then m_tabs.SelectedTab = page
                Next
            Next
        End Sub

        Private Shared Function SheetGrid(data As ExcelWorksheet) As DataGridView
            Dim grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .VirtualMode = True, .AllowUserToAddRows = False}
            If data.Dimension Is Nothing Then Return grid
            For c As Integer = 1 To data.Dimension.End.Column
                grid.Columns.Add("c" & c, ExcelCellAddress.GetColumnLetter(c))
            Next
            grid.RowCount = data.Dimension.End.Row
            AddHandler grid.CellValueNeeded, Sub(s, e) e.Value = data.Cells(e.RowIndex + 1, e.ColumnIndex + 1).Text
            Return grid
        End Function
    End Class

End Namespace
