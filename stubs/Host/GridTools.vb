' Stand-in for the host's grid helpers (TORTERIO.RKVView.CommonUIControls.Tools.DataGridViewServiceProvider
' and its Fill extension on DataGridView) and its grid printout (TORTERIO.RKVView.CommonUIControls.Tabelle_Ausdrucken).
' Fill binds a grid to its data; a grid that was registered keeps its sort order and scroll position
' when it is filled again.
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.Runtime.CompilerServices

Namespace TORTERIO.RKVView.CommonUIControls.Tools

    Public Class DataGridViewServiceProvider
        Private Shared ReadOnly s_registered As New List(Of WeakReference(Of DataGridView))

        Public Shared Sub Register(grid As DataGridView)
            If Not IsRegistered(grid) Then s_registered.Add(New WeakReference(Of DataGridView)(grid))
        End Sub

        ''' <summary>Binds the grid to a DataTable or DataView.</summary>
        Public Shared Sub Fill(grid As DataGridView, data As Object)
            Dim sorted = grid.SortedColumn
            Dim order = grid.SortOrder
            Dim firstRow = grid.FirstDisplayedScrollingRowIndex
            grid.DataSource = data
            If Not IsRegistered(grid) Then Return
            If sorted IsNot Nothing AndAlso sorted.DataGridView Is grid AndAlso sorted.SortMode <> DataGridViewColumnSortMode.NotSortable AndAlso order <> SortOrder.None Then
                grid.Sort(sorted, If(order = SortOrder.Descending, ListSortDirection.Descending, ListSortDirection.Ascending))
            End If
            If firstRow > 0 AndAlso firstRow < grid.RowCount AndAlso grid.Rows(firstRow).Visible Then grid.FirstDisplayedScrollingRowIndex = firstRow
        End Sub

        Private Shared Function IsRegistered(grid As DataGridView) As Boolean
            Dim g As DataGridView = Nothing
            Return s_registered.Any(Function(r) r.TryGetTarget(g) AndAlso g Is grid)
        End Function
    End Class

    Public Module DataGridViewExtensions
        <Extension>
        Public Sub Fill(grid As DataGridView, data As DataTable)
            DataGridViewServiceProvider.Fill(grid, data)
        End Sub
    End Module

End Namespace

Namespace TORTERIO.RKVView.CommonUIControls

    ''' <summary>Prints a grid's visible columns and rows under a title, after a print preview.</summary>
    Public Class Tabelle_Ausdrucken
        Public Property Titel As String = ""
        Public Property SubTitel As String = ""
        ''' <summary>The host's logo flags; this host has no logo to print.</summary>
        Public Property UseLogoRight As Boolean
        Public Property ShowLogoRight As Boolean

        Private m_grid As DataGridView
        Private m_row As Integer

        Public Sub Ausdrucken(grid As DataGridView)
            m_grid = grid
            Using doc As New PrintDocument()
                AddHandler doc.BeginPrint, Sub(s, e) m_row = 0
                AddHandler doc.PrintPage, AddressOf PrintPage
                Using preview As New PrintPreviewDialog With {.Document = doc, .Width = 900, .Height = 700}
                    preview.ShowDialog()
                End Using
            End Using
        End Sub

        Private Sub PrintPage(sender As Object, e As PrintPageEventArgs)
            Dim columns = m_grid.Columns.Cast(Of DataGridViewColumn)().Where(Function(c) c.Visible AndAlso Not TypeOf c Is DataGridViewImageColumn).OrderBy(Function(c) c.DisplayIndex).ToList()
            Dim area = e.MarginBounds
            Dim scale = Math.Min(1.0, area.Width / Math.Max(1, columns.Sum(Function(c) c.Width)))
            Dim y As Single = area.Top
            Using titleFont As New Font("Arial", 14, FontStyle.Bold), textFont As New Font("Arial", 8), boldFont As New Font("Arial", 8, FontStyle.Bold)
                e.Graphics.DrawString(Titel, titleFont, Brushes.Black, area.Left, y)
                y += titleFont.GetHeight(e.Graphics) + 2
                If SubTitel <> "" Then
                    e.Graphics.DrawString(SubTitel, textFont, Brushes.Black, area.Left, y)
                    y += textFont.GetHeight(e.Graphics) + 2
                End If
                Dim lineHeight = textFont.GetHeight(e.Graphics) + 4
                y += 6
                DrawLine(e.Graphics, columns.Select(Function(c) c.HeaderText), columns, scale, boldFont, area.Left, y)
                y += lineHeight
                Dim first = m_row
                While m_row < m_grid.Rows.Count AndAlso (m_row = first OrElse y + lineHeight <= area.Bottom)
                    Dim row = m_grid.Rows(m_row)
                    m_row += 1
                    If row.IsNewRow OrElse Not row.Visible Then Continue While
                    DrawLine(e.Graphics, columns.Select(Function(c) Convert.ToString(row.Cells(c.Index).FormattedValue)), columns, scale, textFont, area.Left, y)
                    y += lineHeight
                End While
            End Using
            e.HasMorePages = m_row < m_grid.Rows.Count
        End Sub

        Private Shared Sub DrawLine(g As Graphics, texts As IEnumerable(Of String), columns As List(Of DataGridViewColumn), scale As Double, font As Font, left As Single, y As Single)
            Dim x = left
            For Each pair In texts.Zip(columns, Function(t, c) New With {t, c})
                Dim width = CSng(pair.c.Width * scale)
                g.DrawString(pair.t, font, Brushes.Black, New RectangleF(x, y, width - 2, font.GetHeight(g) + 2))
                x += width
            Next
        End Sub
    End Class

End Namespace
