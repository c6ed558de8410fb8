' Stand-in for the host's selection dialog (TORTERIO.BLL.FAuswahl with its column list dtSpalten and
' EnumRueckgabeNumericOrString): shows the rows of a table, or of an SQL text run on the data source,
' in the columns listed, optionally narrowed by a filter combo; "Übernehmen" (or a double click)
' returns the ID column of the chosen row; after Cancel AuswahlID is -1 (the plug-in's "none").
Imports TORTERIO.XMLStructure

Namespace TORTERIO.BLL

    Public Enum EnumRueckgabeNumericOrString
        Numeric
        [String]
    End Enum

    ''' <summary>The columns FAuswahl shows, one row per column.</summary>
    Public Class dtSpalten
        Inherits DataTable

        Public Sub New()
            Columns.Add("Name")
            Columns.Add("Header")
            Columns.Add("Feld")
            Columns.Add("Breite", GetType(Integer))
            Columns.Add("AutoSize", GetType(DataGridViewAutoSizeColumnMode))
        End Sub

        Public Sub AddNeueSpalte(name As String, header As String, feld As String, breite As Integer,
                                 Optional autoSize As DataGridViewAutoSizeColumnMode = DataGridViewAutoSizeColumnMode.None)
            Rows.Add(name, header, feld, breite, autoSize)
        End Sub
    End Class

    Public Class FAuswahl
        Inherits Form

        Private ReadOnly m_spalten As dtSpalten
        Private ReadOnly m_idSpalte As String
        Private ReadOnly m_view As DataView
        Private ReadOnly m_grid As New DataGridView With {.Dock = DockStyle.Fill, .AutoGenerateColumns = False, .ReadOnly = True,
            .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .RowHeadersVisible = False, .MultiSelect = False,
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect}
        Private ReadOnly m_filterLabel As New Label With {.AutoSize = True, .Margin = New Padding(3, 6, 3, 0)}
        Private ReadOnly m_filter As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 250}

        ''' <summary>symbol is an Icon or a Bitmap; daten is a DataTable or an SQL text.</summary>
        Public Sub New(ds As TORTERIODataSource, titel As String, symbol As Object, ueberschrift As String, daten As Object, spalten As dtSpalten, idSpalte As String)
            m_spalten = spalten
            m_idSpalte = idSpalte
            Text = titel
            If TypeOf symbol Is Icon Then
                Icon = DirectCast(symbol, Icon)
            ElseIf TypeOf symbol Is Bitmap Then
                Icon = Icon.FromHandle(DirectCast(symbol, Bitmap).GetHicon())
            End If
            Dim table = If(TypeOf daten Is DataTable, DirectCast(daten, DataTable), ds.RunQuery(CStr(daten)))
            m_view = New DataView(table)
            For Each s As DataRow In spalten.Rows
                m_grid.Columns.Add(New DataGridViewTextBoxColumn With {.Name = CStr(s("Name")), .HeaderText = CStr(s("Header")),
                    .DataPropertyName = CStr(s("Feld")), .Width = CInt(s("Breite")), .AutoSizeMode = CType(s("AutoSize"), DataGridViewAutoSizeColumnMode)})
            Next
            m_grid.DataSource = m_view

            Dim ok As New Button With {.Text = "Übernehmen", .Width = 100}
            Dim cancel As New Button With {.Text = "Abbrechen", .Width = 100, .DialogResult = DialogResult.Cancel}
            Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
            buttons.Controls.AddRange({cancel, ok})
            Dim top As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 56, .FlowDirection = FlowDirection.LeftToRight}
            top.Controls.Add(New Label With {.Text = ueberschrift, .AutoSize = True, .Font = New Font(Font, FontStyle.Bold), .Margin = New Padding(3, 6, 30, 0)})
            top.SetFlowBreak(top.Controls(0), True)
            top.Controls.AddRange({m_filterLabel, m_filter})
            Controls.AddRange({m_grid, top, buttons})
            AcceptButton = ok
            CancelButton = cancel
            Size = New Size(600, 450)
            AddHandler ok.Click, Sub() Choose()
            AddHandler m_grid.CellDoubleClick, Sub(s, e) If e.RowIndex >= 0 Then Choose()
            AddHandler m_filter.SelectedIndexChanged, Sub() ApplyFilter()
        End Sub

        Public Property RueckgabeNumericOrString As EnumRueckgabeNumericOrString = EnumRueckgabeNumericOrString.Numeric
        ''' <summary>The ID of the chosen row (as text when RueckgabeNumericOrString is String), else -1.</summary>
        Public ReadOnly Property AuswahlID As Object = -1
        ''' <summary>The ID of the chosen row as text, or Nothing.</summary>
        Public ReadOnly Property AuswahlString As String

        ''' <summary>Values for the filter combo; the column filtered is the one headed (or named) Filter1Label.</summary>
        Public Property dtFilter1 As DataTable
        Public Property dtFilter1DisplayMember As String
        Public Property dtFilter1ValueMember As String
        Public Property Filter1Label As String

        Protected Overrides Sub OnLoad(e As EventArgs)
            MyBase.OnLoad(e)
            m_filterLabel.Visible = dtFilter1 IsNot Nothing
            m_filter.Visible = dtFilter1 IsNot Nothing
            If dtFilter1 Is Nothing Then Return
            m_filterLabel.Text = Filter1Label
            m_filter.DisplayMember = dtFilter1DisplayMember
            m_filter.ValueMember = dtFilter1ValueMember
            m_filter.DataSource = dtFilter1
        End Sub

        ''' <summary>The first entry of the filter combo (the caller's "Bitte wählen") shows all rows.</summary>
        Private Sub ApplyFilter()
            Dim field = m_spalten.Rows.Cast(Of DataRow)().Where(Function(s) String.Equals(CStr(s("Header")), Filter1Label, StringComparison.OrdinalIgnoreCase)).
                Select(Function(s) CStr(s("Feld"))).FirstOrDefault()
            If field Is Nothing Then field = Filter1Label
            If m_filter.SelectedIndex <= 0 OrElse Not m_view.Table.Columns.Contains(field) Then
                m_view.RowFilter = ""
            Else
                m_view.RowFilter = "Convert([" & field & "], 'System.String') = '" & Convert.ToString(m_filter.SelectedValue).Replace("'", "''") & "'"
            End If
        End Sub

        Private Sub Choose()
            Dim row = TryCast(m_grid.CurrentRow?.DataBoundItem, DataRowView)
            If row Is Nothing Then Return
            Dim value = row(m_idSpalte)
            _AuswahlString = Convert.ToString(value)
            _AuswahlID = If(RueckgabeNumericOrString = EnumRueckgabeNumericOrString.String, _AuswahlString, value)
            DialogResult = DialogResult.OK
        End Sub
    End Class

End Namespace
