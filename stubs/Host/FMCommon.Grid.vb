' Stand-in for the host's FMCommon (TORTERIO.BLL.FMCommon), part 2: the helpers that add a column
' of each kind to a grid. The delete and edit columns are named colDelete and colEdit, as the
' plug-in's click handlers expect; their icons are blank placeholders.
Namespace TORTERIO.BLL

    Partial Public Class FMCommon

        Public Shared Sub AddTextboxColumnToDG(dg As DataGridView, Spaltenname As String, Headertext As String, Datenfeldname As String,
                                               maxlenght As Integer, Spaltenbreite As Integer,
                                               Optional auffuellen As DataGridViewAutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None,
                                               Optional onlyread As Boolean = False, Optional Visible As Boolean = True,
                                               Optional FormatStyle As String = "",
                                               Optional Ausrichtung As DataGridViewContentAlignment = DataGridViewContentAlignment.MiddleLeft,
                                               Optional ToolTip As String = Nothing)
            Dim col As New DataGridViewTextBoxColumn With {.MaxInputLength = Math.Max(1, maxlenght)}
            Setup(dg, col, Spaltenname, Headertext, Datenfeldname, Spaltenbreite, auffuellen, onlyread, Visible, FormatStyle, Ausrichtung, ToolTip)
        End Sub

        Public Shared Sub AddCheckboxColumnToDG(dg As DataGridView, Spaltenname As String, Headertext As String, Datenfeldname As String,
                                                Spaltenbreite As Integer, auffuellen As DataGridViewAutoSizeColumnsMode,
                                                onlyread As Boolean, Visible As Boolean, Optional ThreeState As Boolean = False)
            Dim col As New DataGridViewCheckBoxColumn With {.ThreeState = ThreeState}
            Setup(dg, col, Spaltenname, Headertext, Datenfeldname, Spaltenbreite, auffuellen, onlyread, Visible, "", DataGridViewContentAlignment.MiddleCenter, Nothing)
        End Sub

        ''' <summary>A combo box column whose items are the rows of Daten (shown: Anzeige, stored: Wert).</summary>
        Public Shared Sub AddCmbBoxColumnToDG(dg As DataGridView, Spaltenname As String, Headertext As String, Datenfeldname As String,
                                              Spaltenbreite As Integer, Daten As DataTable, Anzeige As String, Wert As String,
                                              auffuellen As DataGridViewAutoSizeColumnsMode, onlyread As Boolean, Visible As Boolean,
                                              FormatStyle As String, Ausrichtung As DataGridViewContentAlignment)
            Dim col As New DataGridViewComboBoxColumn With {.DataSource = Daten, .DisplayMember = Anzeige, .ValueMember = Wert,
                .DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing}
            Setup(dg, col, Spaltenname, Headertext, Datenfeldname, Spaltenbreite, auffuellen, onlyread, Visible, FormatStyle, Ausrichtung, Nothing)
        End Sub

        ''' <summary>A column of dates, shown as dd.MM.yyyy unless FormatStyle says otherwise.</summary>
        Public Shared Sub AddDatumColumnToDG(dg As DataGridView, Spaltenname As String, Headertext As String, Datenfeldname As String,
                                             Spaltenbreite As Integer, auffuellen As DataGridViewAutoSizeColumnsMode,
                                             onlyread As Boolean, Visible As Boolean, FormatStyle As String, Ausrichtung As DataGridViewContentAlignment)
            Dim col As New DataGridViewTextBoxColumn With {.ValueType = GetType(Date)}
            Setup(dg, col, Spaltenname, Headertext, Datenfeldname, Spaltenbreite, auffuellen, onlyread, Visible,
                  If(String.IsNullOrEmpty(FormatStyle), "dd.MM.yyyy", FormatStyle), Ausrichtung, Nothing)
        End Sub

        Public Shared Sub AddDeleteColumnToDG(dg As DataGridView)
            dg.Columns.Add(New DataGridViewImageColumn With {.Name = "colDelete", .HeaderText = "", .Width = 30, .Image = New Bitmap(16, 16), .ToolTipText = "Löschen"})
        End Sub

        Public Shared Sub AddEditColumnToDG(dg As DataGridView)
            dg.Columns.Add(New DataGridViewImageColumn With {.Name = "colEdit", .HeaderText = "", .Width = 30, .Image = New Bitmap(16, 16), .ToolTipText = "Bearbeiten"})
        End Sub

        Public Shared Sub AddImageColumnToDG(dg As DataGridView, Spaltenname As String, Bild As Bitmap, Spaltenbreite As Integer, ToolTip As String)
            dg.Columns.Add(New DataGridViewImageColumn With {.Name = Spaltenname, .HeaderText = "", .Width = Spaltenbreite, .Image = Bild, .ToolTipText = If(ToolTip, "")})
        End Sub

        Public Shared Sub AddLinkColumnToDG(dg As DataGridView, Spaltenname As String, Headertext As String, Datenfeldname As String,
                                            Spaltenbreite As Integer, auffuellen As DataGridViewAutoSizeColumnsMode, onlyread As Boolean, Visible As Boolean)
            Setup(dg, New TORTERIO_LinkColumn(), Spaltenname, Headertext, Datenfeldname, Spaltenbreite, auffuellen, onlyread, Visible, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
        End Sub

        Private Shared Sub Setup(dg As DataGridView, col As DataGridViewColumn, name As String, header As String, field As String, width As Integer,
                                 autoSize As DataGridViewAutoSizeColumnsMode, onlyread As Boolean, visible As Boolean,
                                 format As String, alignment As DataGridViewContentAlignment, toolTip As String)
            col.Name = name
            col.HeaderText = header
            col.DataPropertyName = field
            col.Width = width
            col.AutoSizeMode = CType(autoSize, DataGridViewAutoSizeColumnMode)
            col.ReadOnly = onlyread
            col.Visible = visible
            If Not String.IsNullOrEmpty(format) Then col.DefaultCellStyle.Format = format
            col.DefaultCellStyle.Alignment = alignment
            If toolTip IsNot Nothing Then col.ToolTipText = toolTip
            dg.Columns.Add(col)
        End Sub

    End Class

End Namespace
