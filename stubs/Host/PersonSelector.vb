' Stand-in for the host's person picker (TORTERIO.BLL.Persons.PersonSelector): lists the persons of
' the host's person table t_fms_person (personnel number and name), with a search box; the persons
' passed in are preselected. After OK, PNRs holds the chosen numbers, each followed by ";", and Names
' their names, joined by "; ".
Imports TORTERIO.XMLStructure

Namespace TORTERIO.BLL.Persons

    Public Class PersonSelector
        Inherits Form

        Public Enum FormContent
            Full
        End Enum

        Public Enum FormInitialState
            List
        End Enum

        Public Enum ExternalActions
            TelVz2
        End Enum

        Private ReadOnly m_ds As TORTERIODataSource
        Private ReadOnly m_vorauswahl As String()
        Private ReadOnly m_maxAnzahl As Integer
        Private ReadOnly m_search As New TextBox With {.Dock = DockStyle.Top}
        Private ReadOnly m_grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
            .RowHeadersVisible = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .AutoGenerateColumns = False}
        Private m_view As DataView

        ''' <summary>vorauswahl: personnel numbers separated by ";"; maxAnzahl: how many persons may be chosen (0 = any).</summary>
        Public Sub New(vorauswahl As String, maxAnzahl As Integer, ds As TORTERIODataSource, content As FormContent,
                       initialState As FormInitialState, actions As ExternalActions, zusatz As Object)
            m_ds = ds
            m_vorauswahl = If(vorauswahl, "").Split({";"c}, StringSplitOptions.RemoveEmptyEntries)
            m_maxAnzahl = maxAnzahl
            Text = "Personenauswahl"
            Size = New Size(500, 500)
            StartPosition = FormStartPosition.CenterParent
            m_grid.MultiSelect = maxAnzahl <> 1
            m_grid.Columns.Add(New DataGridViewTextBoxColumn With {.Name = "colPnr", .HeaderText = "PNR", .DataPropertyName = "pnr", .Width = 90})
            m_grid.Columns.Add(New DataGridViewTextBoxColumn With {.Name = "colName", .HeaderText = "Name", .DataPropertyName = "ident",
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill})
            Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
            Dim cancel As New Button With {.Text = "Abbrechen", .DialogResult = DialogResult.Cancel}
            Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
            buttons.Controls.AddRange({cancel, ok})
            Controls.AddRange({m_grid, m_search, buttons})
            AcceptButton = ok
            CancelButton = cancel
            AddHandler m_search.TextChanged, Sub() m_view.RowFilter = "pnr LIKE '%" & Escape(m_search.Text) & "%' OR ident LIKE '%" & Escape(m_search.Text) & "%'"
            AddHandler m_grid.CellDoubleClick, Sub(s, e) If e.RowIndex >= 0 Then DialogResult = DialogResult.OK
            AddHandler FormClosing, Sub(s, e) If DialogResult = DialogResult.OK Then TakeSelection()
        End Sub

        Public ReadOnly Property PNRs As String = ""
        Public ReadOnly Property Names As String = ""

        ''' <summary>Shows the list; returns the DialogResult as an Integer.</summary>
        Public Function ShowSelector(owner As IWin32Window) As Integer
            Dim table = m_ds.RunQuery("select distinct pnr, ident from t_fms_person order by ident")
            m_view = New DataView(table)
            m_grid.DataSource = m_view
            AddHandler Shown, Sub()
                                  m_grid.ClearSelection()
                                  For Each row As DataGridViewRow In m_grid.Rows
                                      If m_vorauswahl.Contains(Convert.ToString(row.Cells("colPnr").Value).Trim()) Then
                                          row.Selected = True
                                          m_grid.FirstDisplayedScrollingRowIndex = row.Index
                                      End If
                                  Next
                              End Sub
            Return ShowDialog(owner)
        End Function

        Private Sub TakeSelection()
            Dim chosen = m_grid.SelectedRows.Cast(Of DataGridViewRow)().OrderBy(Function(r) r.Index).Select(Function(r) DirectCast(r.DataBoundItem, DataRowView))
            If m_maxAnzahl > 0 Then chosen = chosen.Take(m_maxAnzahl)
            _PNRs = String.Concat(chosen.Select(Function(r) Convert.ToString(r("pnr")).Trim() & ";"))
            _Names = String.Join("; ", chosen.Select(Function(r) Convert.ToString(r("ident")).Trim()))
        End Sub

        Private Shared Function Escape(text As String) As String
            Return text.Replace("'", "''").Replace("[", "[[]").Replace("*", "[*]").Replace("%", "[%]")
        End Function
    End Class

End Namespace
