' Stand-in for the host's themed WinForms controls (TORTERIO_DataGridView, TORTERIO_TreeView,
' TORTERIO_LinkColumn, the *CellStyleDG cell styles) and the plug-in header (TORTERIO.PlugInLib.ucHeader):
' the WinForms base classes plus the Theme the designers assign; the grid does what .NET's grid does where Mono's differs.
Imports TORTERIO.TORTERIO_Theming.Themes

Namespace TORTERIO

    ''' <summary>
    ''' The host's grid is a .NET DataGridView; where Mono's grid behaves otherwise, this one does what
    ''' .NET's does (each member below says what).
    ''' </summary>
    Public Class TORTERIO_DataGridView
        Inherits DataGridView
        Public Property Theme As DefaultTheme

        ' Columns are found by name whatever their case (Mono's lookup is case-sensitive).
        Protected Overrides Function CreateColumnsInstance() As DataGridViewColumnCollection
            Return New ColumnCollection(Me)
        End Function

        ' A removed bound row is deleted from its data (Mono only drops the grid row).
        Protected Overrides Function CreateRowsInstance() As DataGridViewRowCollection
            Return New RowCollection(Me)
        End Function

        Public Shadows ReadOnly Property Columns As ColumnCollection
            Get
                Return DirectCast(MyBase.Columns, ColumnCollection)
            End Get
        End Property

        Default Public Shadows Property Item(columnIndex As Integer, rowIndex As Integer) As DataGridViewCell
            Get
                Return MyBase.Item(columnIndex, rowIndex)
            End Get
            Set(value As DataGridViewCell)
                MyBase.Item(columnIndex, rowIndex) = value
            End Set
        End Property

        Default Public Shadows Property Item(columnName As String, rowIndex As Integer) As DataGridViewCell
            Get
                Return MyBase.Item(Columns(columnName).Index, rowIndex)
            End Get
            Set(value As DataGridViewCell)
                MyBase.Item(Columns(columnName).Index, rowIndex) = value
            End Set
        End Property

        ' An icon given to an image column shows as its picture, as WinForms on .NET does (Mono throws while painting).
        Protected Overrides Sub OnCellFormatting(e As DataGridViewCellFormattingEventArgs)
            MyBase.OnCellFormatting(e)
            Dim col = TryCast(If(e.ColumnIndex >= 0, Columns(e.ColumnIndex), Nothing), DataGridViewImageColumn)
            If col IsNot Nothing AndAlso Not col.ValuesAreIcons AndAlso TypeOf e.Value Is Icon Then e.Value = DirectCast(e.Value, Icon).ToBitmap()
            Dim shown = ComboItem(e.ColumnIndex, e.Value, False)
            If shown IsNot Nothing Then
                e.Value = shown
                e.FormattingApplied = True
            End If
        End Sub

        ''' <summary>
        ''' The value (fromDisplay) or the display text of the item of a combo-box column's list matching the given one; Nothing if none.
        ''' A combo-box cell with a display member shows the display text of its value's item (OnCellFormatting) and stores the value
        ''' of the item chosen (ComboCell), as WinForms on .NET does (Mono shows the value and stores the display text).
        ''' </summary>
        Friend Function ComboItem(columnIndex As Integer, given As Object, fromDisplay As Boolean) As Object
            Dim col = TryCast(If(columnIndex >= 0, Columns(columnIndex), Nothing), DataGridViewComboBoxColumn)
            If col Is Nothing OrElse given Is Nothing OrElse String.IsNullOrEmpty(col.ValueMember) OrElse String.IsNullOrEmpty(col.DisplayMember) Then Return Nothing
            Dim list = If(TypeOf col.DataSource Is ComponentModel.IListSource, DirectCast(col.DataSource, ComponentModel.IListSource).GetList(), TryCast(col.DataSource, IList))
            For Each entry In If(list, New Object() {})
                Dim props = ComponentModel.TypeDescriptor.GetProperties(entry)
                Dim value = props.Find(col.ValueMember, True).GetValue(entry), display = props.Find(col.DisplayMember, True).GetValue(entry)
                If Convert.ToString(If(fromDisplay, display, value)) = Convert.ToString(given) Then Return If(fromDisplay, value, display)
            Next
            Return Nothing
        End Function

        ' An emptied text cell gives its data the null value, as WinForms on .NET does (Mono stores an empty text).
        ' A cell the plug-in opens for input in a read-only column (cell.ReadOnly = False) opens the column and
        ' keeps its other cells read-only, as WinForms on .NET does (Mono leaves the column closed).
        Protected Overrides Sub OnColumnAdded(e As DataGridViewColumnEventArgs)
            If e.Column.CellTemplate IsNot Nothing AndAlso e.Column.CellTemplate.GetType() Is GetType(DataGridViewTextBoxCell) Then e.Column.CellTemplate = New TextCell()
            Dim combo = TryCast(e.Column.CellTemplate, DataGridViewComboBoxCell)
            If combo IsNot Nothing AndAlso combo.GetType() Is GetType(DataGridViewComboBoxCell) Then
                Dim cell As New ComboCell With {.DataSource = combo.DataSource, .DisplayMember = combo.DisplayMember, .ValueMember = combo.ValueMember, .DisplayStyle = combo.DisplayStyle}
                cell.Items.AddRange(combo.Items.Cast(Of Object)().ToArray())
                e.Column.CellTemplate = cell
            End If
            MyBase.OnColumnAdded(e)
        End Sub

        Private Class TextCell
            Inherits DataGridViewTextBoxCell

            Public Overrides Function ParseFormattedValue(formattedValue As Object, cellStyle As DataGridViewCellStyle, formattedValueTypeConverter As ComponentModel.TypeConverter, valueTypeConverter As ComponentModel.TypeConverter) As Object
                If Equals(formattedValue, "") AndAlso Equals(cellStyle.NullValue, "") Then Return cellStyle.DataSourceNullValue
                Return MyBase.ParseFormattedValue(formattedValue, cellStyle, formattedValueTypeConverter, valueTypeConverter)
            End Function

            Public Overrides Property [ReadOnly] As Boolean
                Get
                    Return MyBase.ReadOnly
                End Get
                Set(value As Boolean)
                    Dim column = OwningColumn
                    If Not value AndAlso column IsNot Nothing AndAlso column.ReadOnly AndAlso DataGridView IsNot Nothing Then
                        For Each row As DataGridViewRow In DataGridView.Rows
                            If row.Index <> RowIndex Then row.Cells(column.Index).ReadOnly = True
                        Next
                        column.ReadOnly = False
                    End If
                    MyBase.ReadOnly = value
                End Set
            End Property
        End Class

        ' A text cell shows its text where the row is lower than a line of its font (the 15 px rows of ucZaehler's
        ' report grid), as WinForms on .NET does (Mono leaves such a cell blank).
        Protected Overrides Sub OnCellPainting(e As DataGridViewCellPaintingEventArgs)
            MyBase.OnCellPainting(e)
            Dim text = Convert.ToString(e.FormattedValue)
            If e.Handled OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse text = "" OrElse Not TypeOf Columns(e.ColumnIndex).CellTemplate Is DataGridViewTextBoxCell Then Return
            ' Mono draws into the cell less 2 px and lays out only whole lines.
            Dim fitted, lines As Integer
            Using format As New StringFormat(StringFormatFlags.LineLimit)
                e.Graphics.MeasureString(text, e.CellStyle.Font, New SizeF(e.CellBounds.Width - 2, e.CellBounds.Height - 2), format, fitted, lines)
            End Using
            If lines > 0 Then Return
            e.Paint(e.ClipBounds, e.PaintParts And Not DataGridViewPaintParts.ContentForeground)
            Dim align = e.CellStyle.Alignment.ToString()
            Dim flags = TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine Or TextFormatFlags.EndEllipsis Or
                        If(align.EndsWith("Right"), TextFormatFlags.Right, If(align.EndsWith("Center"), TextFormatFlags.HorizontalCenter, TextFormatFlags.Left))
            Dim selected = (e.State And DataGridViewElementStates.Selected) <> 0
            TextRenderer.DrawText(e.Graphics, text, e.CellStyle.Font, e.CellBounds, If(selected, e.CellStyle.SelectionForeColor, e.CellStyle.ForeColor), flags)
            e.Handled = True
        End Sub

        ' A bound column sorts by its property whatever the case of its DataPropertyName, as WinForms on .NET does
        ' (Mono looks the property up case-sensitively and fails).
        Public Overrides Sub Sort(dataGridViewColumn As DataGridViewColumn, direction As ComponentModel.ListSortDirection)
            Dim found = If(DataSource Is Nothing, Nothing, BindingContext(DataSource, DataMember).GetItemProperties().Find(dataGridViewColumn.DataPropertyName, True))
            If found IsNot Nothing Then dataGridViewColumn.DataPropertyName = found.Name
            MyBase.Sort(dataGridViewColumn, direction)
        End Sub

        Private Class ComboCell
            Inherits DataGridViewComboBoxCell

            Public Overrides Function ParseFormattedValue(formattedValue As Object, cellStyle As DataGridViewCellStyle, formattedValueTypeConverter As ComponentModel.TypeConverter, valueTypeConverter As ComponentModel.TypeConverter) As Object
                Dim grid = TryCast(DataGridView, TORTERIO_DataGridView)
                Return If(If(grid Is Nothing, Nothing, grid.ComboItem(ColumnIndex, formattedValue, True)), MyBase.ParseFormattedValue(formattedValue, cellStyle, formattedValueTypeConverter, valueTypeConverter))
            End Function
        End Class

        ' Leaving the grid commits the edited row to its data source, as WinForms on .NET does (Mono keeps the row in edit).
        Protected Overrides Sub OnValidating(e As System.ComponentModel.CancelEventArgs)
            MyBase.OnValidating(e)
            If Not e.Cancel AndAlso DataSource IsNot Nothing AndAlso BindingContext IsNot Nothing Then BindingContext(DataSource, DataMember).EndCurrentEdit()
        End Sub

        Public Class RowCollection
            Inherits DataGridViewRowCollection

            Public Sub New(grid As DataGridView)
                MyBase.New(grid)
            End Sub

            Public Overrides Sub Remove(row As DataGridViewRow)
                Dim item = TryCast(row.DataBoundItem, DataRowView)
                If item Is Nothing Then MyBase.Remove(row) Else item.Delete()
            End Sub

            Public Overrides Sub RemoveAt(index As Integer)
                Dim item = TryCast(MyBase.Item(index).DataBoundItem, DataRowView)
                If item Is Nothing Then MyBase.RemoveAt(index) Else item.Delete()
            End Sub
        End Class

        Public Class ColumnCollection
            Inherits DataGridViewColumnCollection

            Public Sub New(grid As DataGridView)
                MyBase.New(grid)
            End Sub

            Default Public Shadows ReadOnly Property Item(index As Integer) As DataGridViewColumn
                Get
                    Return MyBase.Item(index)
                End Get
            End Property

            Default Public Shadows ReadOnly Property Item(columnName As String) As DataGridViewColumn
                Get
                    Return If(MyBase.Item(columnName), Me.Cast(Of DataGridViewColumn)().FirstOrDefault(Function(c) String.Equals(c.Name, columnName, StringComparison.OrdinalIgnoreCase)))
                End Get
            End Property

            Public Overrides Function Contains(columnName As String) As Boolean
                Return Item(columnName) IsNot Nothing
            End Function
        End Class
    End Class

    Public Class TORTERIO_TreeView
        Inherits TreeView
        Public Property Theme As DefaultTheme
    End Class

    Public Class TORTERIO_LinkColumn
        Inherits DataGridViewLinkColumn
    End Class

    Public Class TORTERIO_DefaultCellStyleDG
        Inherits DataGridViewCellStyle
        Public Property Theme As DefaultTheme
    End Class

    Public Class TORTERIO_AlternatingRowsDefaultCellStyleDG
        Inherits DataGridViewCellStyle
        Public Property Theme As DefaultTheme
    End Class

    Public Class TORTERIO_ColumnHeadersDefaultCellStyleDG
        Inherits DataGridViewCellStyle
        Public Property Theme As DefaultTheme
    End Class

    Public Class TORTERIO_RowHeadersDefaultCellStyleDG
        Inherits DataGridViewCellStyle
        Public Property Theme As DefaultTheme
    End Class

End Namespace

Namespace TORTERIO.PlugInLib

    ''' <summary>The header strip of a plug-in: its title and a help button.</summary>
    Public Class ucHeader
        Inherits UserControl

        Private ReadOnly m_title As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleLeft,
            .Font = New Font("Arial", 12, FontStyle.Bold), .ForeColor = Color.White}
        Private ReadOnly m_help As New Button With {.Text = "Hilfe", .Dock = DockStyle.Right, .Width = 70, .Visible = False,
            .BackColor = SystemColors.Control}

        Public Event HelpClicked As EventHandler

        Public Sub New()
            BackColor = TORTERIO_Theming.Theming.CurrentTheme.AccentColor
            Controls.Add(m_title)
            Controls.Add(m_help)
            AddHandler m_help.Click, Sub(s, e) RaiseEvent HelpClicked(Me, e)
        End Sub

        Public Property Title As String
            Get
                Return m_title.Text
            End Get
            Set(value As String)
                m_title.Text = value
            End Set
        End Property

        ''' <summary>The host's reports button; this header has none to show.</summary>
        Public Property ShowReports As Boolean

        Private m_showHelp As Boolean
        Public Property ShowHelp As Boolean
            Get
                Return m_showHelp
            End Get
            Set(value As Boolean)
                m_showHelp = value
                m_help.Visible = value
            End Set
        End Property
    End Class

End Namespace
