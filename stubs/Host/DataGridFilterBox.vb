' Stand-in for the host's grid filter box (TORTERIO.DataGridFilterBox): a text box that, FilterDelay
' milliseconds after the last key, shows only those rows of its Datagrid in which a searched (visible,
' not excluded) text column contains the typed text, ignoring case, and writes the number of shown
' rows to FilterLabel. A bound grid is filtered through its DataView's RowFilter, so FilterPrefix and
' ManualFilter are further RowFilter conditions, joined to the text search with AND (OR when
' FilterPrefixOr / ManualFilterOr is set); an unbound grid gets its rows hidden.
Namespace TORTERIO

    Public Class DataGridFilterBox
        Inherits TextBox

        Private WithEvents m_grid As DataGridView
        Private WithEvents m_timer As New Timer()
        Private m_placeholder As String = ""
        Private m_showsPlaceholder As Boolean
        Private m_applying As Boolean

        Public Property Datagrid As DataGridView
            Get
                Return m_grid
            End Get
            Set(value As DataGridView)
                m_grid = value
            End Set
        End Property

        ''' <summary>Names (or data fields) of the columns that are not searched.</summary>
        Public Property ExcludeColumns As String() = New String() {}
        Public Property FilterDelay As Integer = 250
        Public Property FilterLabel As Label
        Public Property FilterPrefix As String
        Public Property FilterPrefixOr As Boolean
        Public Property ManualFilter As String
        Public Property ManualFilterOr As Boolean

        ''' <summary>The hint shown in grey while the box is empty.</summary>
        Public Property SetFiltertext As String
            Get
                Return m_placeholder
            End Get
            Set(value As String)
                m_placeholder = If(value, "")
                If Text = "" OrElse m_showsPlaceholder Then ShowPlaceholder()
            End Set
        End Property

        ''' <summary>The text searched for ("" while the hint is shown).</summary>
        Private ReadOnly Property SearchText As String
            Get
                Return If(m_showsPlaceholder, "", Text.Trim())
            End Get
        End Property

        Private Sub ShowPlaceholder()
            m_showsPlaceholder = m_placeholder <> "" AndAlso Not Focused
            If m_showsPlaceholder Then
                Text = m_placeholder
                ForeColor = SystemColors.GrayText
            End If
        End Sub

        Private Sub Box_Enter(sender As Object, e As EventArgs) Handles Me.Enter
            If m_showsPlaceholder Then
                m_showsPlaceholder = False
                Text = ""
                ForeColor = SystemColors.WindowText
            End If
        End Sub

        Private Sub Box_Leave(sender As Object, e As EventArgs) Handles Me.Leave
            If Text = "" Then ShowPlaceholder()
        End Sub

        Private Sub Box_TextChanged(sender As Object, e As EventArgs) Handles Me.TextChanged
            If m_showsPlaceholder AndAlso Text = m_placeholder Then Return
            m_timer.Stop()
            If FilterDelay > 0 Then
                m_timer.Interval = FilterDelay
                m_timer.Start()
            Else
                ApplyFilter()
            End If
        End Sub

        Private Sub Timer_Tick(sender As Object, e As EventArgs) Handles m_timer.Tick
            m_timer.Stop()
            ApplyFilter()
        End Sub

        Private Sub Grid_DataBindingComplete(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles m_grid.DataBindingComplete
            If e.ListChangedType = ComponentModel.ListChangedType.Reset Then ApplyFilter()
        End Sub

        ''' <summary>Shows the rows that match and hides the others.</summary>
        Private Sub ApplyFilter()
            If m_grid Is Nothing OrElse m_applying Then Return
            m_applying = True
            Try
                Dim shown = 0
                Dim view = TryCast(ListBindingHelper.GetList(m_grid.DataSource, m_grid.DataMember), DataView)
                If view IsNot Nothing Then
                    Dim condition = Join(Join(FilterPrefix, TextCondition(view), FilterPrefixOr), ManualFilter, ManualFilterOr)
                    If view.RowFilter <> condition Then view.RowFilter = condition
                    shown = view.Count
                Else
                    For Each row As DataGridViewRow In m_grid.Rows
                        If row.IsNewRow Then Continue For
                        row.Visible = SearchText = "" OrElse row.Cells.Cast(Of DataGridViewCell)().Any(Function(c) Searched(c.OwningColumn) AndAlso Matches(c.FormattedValue))
                        If row.Visible Then shown += 1
                    Next
                End If
                If FilterLabel IsNot Nothing Then FilterLabel.Text = If(shown = 0, "keine Daten gefunden!", shown & " Einträge")
            Finally
                m_applying = False
            End Try
        End Sub

        ''' <summary>The text search as a RowFilter condition over the searched columns of the view.</summary>
        Private Function TextCondition(view As DataView) As String
            If view Is Nothing OrElse SearchText = "" Then Return ""
            Dim pattern = "'%" & SearchText.Replace("'", "''").Replace("[", "[[]").Replace("*", "[*]").Replace("%", "[%]") & "%'"
            Dim parts As New List(Of String)
            For Each col As DataGridViewColumn In m_grid.Columns
                If Searched(col) AndAlso col.DataPropertyName <> "" AndAlso view.Table.Columns.Contains(col.DataPropertyName) AndAlso
                   view.Table.Columns(col.DataPropertyName).DataType IsNot GetType(Byte()) Then
                    parts.Add("Convert([" & col.DataPropertyName.Replace("]", "\]") & "], 'System.String') LIKE " & pattern)
                End If
            Next
            Return If(parts.Count = 0, "false", "(" & String.Join(" OR ", parts.Distinct()) & ")")
        End Function

        Private Function Searched(col As DataGridViewColumn) As Boolean
            If Not col.Visible Then Return False
            If ExcludeColumns IsNot Nothing AndAlso (ExcludeColumns.Contains(col.Name) OrElse ExcludeColumns.Contains(col.DataPropertyName)) Then Return False
            Return TypeOf col Is DataGridViewTextBoxColumn OrElse TypeOf col Is DataGridViewLinkColumn OrElse TypeOf col Is DataGridViewComboBoxColumn
        End Function

        Private Function Matches(value As Object) As Boolean
            Return value IsNot Nothing AndAlso value.ToString().IndexOf(SearchText, StringComparison.CurrentCultureIgnoreCase) >= 0
        End Function

        Private Shared Function Join(first As String, second As String, useOr As Boolean) As String
            If String.IsNullOrEmpty(first) Then Return If(second, "")
            If String.IsNullOrEmpty(second) Then Return first
            Return "(" & first & ")" & If(useOr, " OR ", " AND ") & "(" & second & ")"
        End Function
    End Class

End Namespace
