<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucBehFlaechenZuw
    Inherits System.Windows.Forms.UserControl

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucBehFlaechenZuw))
        Me.dgEbb = New TORTERIO.TORTERIO_DataGridView()
        Me.lbUeberschrift = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.DataGridFilterBox1 = New TORTERIO.DataGridFilterBox()
        Me.lbAnzahl = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.chkAnzeige = New System.Windows.Forms.CheckBox()
        Me.cmdUebernahme = New System.Windows.Forms.Button()
        CType(Me.dgEbb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgEbb
        '
        Me.dgEbb.AllowUserToAddRows = False
        Me.dgEbb.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Cornsilk
        Me.dgEbb.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dgEbb.BackgroundColor = System.Drawing.Color.White
        Me.dgEbb.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(151, Byte), Integer))
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(151, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgEbb.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.Khaki
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgEbb.EnableHeadersVisualStyles = False
        Me.dgEbb.Location = New System.Drawing.Point(0, 45)
        Me.dgEbb.Margin = New System.Windows.Forms.Padding(0)
        Me.dgEbb.MultiSelect = False
        Me.dgEbb.Name = "dgEbb"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgEbb.RowHeadersWidth = 25
        Me.dgEbb.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgEbb.ShowEditingIcon = False
        Me.dgEbb.Size = New System.Drawing.Size(730, 404)
        Me.dgEbb.TabIndex = 16
        '
        'lbUeberschrift
        '
        Me.lbUeberschrift.AutoSize = True
        Me.lbUeberschrift.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbUeberschrift.Location = New System.Drawing.Point(12, 14)
        Me.lbUeberschrift.Name = "lbUeberschrift"
        Me.lbUeberschrift.Size = New System.Drawing.Size(246, 16)
        Me.lbUeberschrift.TabIndex = 17
        Me.lbUeberschrift.Text = "Übernahme der Beheizten Flächen"
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.AccentColor
        Me.Panel2.Location = New System.Drawing.Point(3, 36)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(724, 3)
        Me.Panel2.TabIndex = 18
        '
        'DataGridFilterBox1
        '
        Me.DataGridFilterBox1.Datagrid = Me.dgEbb
        Me.DataGridFilterBox1.FilterDelay = 300
        Me.DataGridFilterBox1.FilterLabel = Me.lbAnzahl
        Me.DataGridFilterBox1.FilterPrefix = Nothing
        Me.DataGridFilterBox1.FilterPrefixOr = False
        Me.DataGridFilterBox1.Location = New System.Drawing.Point(299, 3)
        Me.DataGridFilterBox1.ManualFilter = Nothing
        Me.DataGridFilterBox1.ManualFilterOr = False
        Me.DataGridFilterBox1.MinimumSize = New System.Drawing.Size(0, 22)
        Me.DataGridFilterBox1.Name = "DataGridFilterBox1"
        Me.DataGridFilterBox1.SetFiltertext = ""
        Me.DataGridFilterBox1.Size = New System.Drawing.Size(197, 22)
        Me.DataGridFilterBox1.TabIndex = 19
        '
        'lbAnzahl
        '
        Me.lbAnzahl.AutoSize = True
        Me.lbAnzahl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbAnzahl.Location = New System.Drawing.Point(156, 8)
        Me.lbAnzahl.Margin = New System.Windows.Forms.Padding(3, 8, 3, 0)
        Me.lbAnzahl.Name = "lbAnzahl"
        Me.lbAnzahl.Size = New System.Drawing.Size(137, 13)
        Me.lbAnzahl.TabIndex = 20
        Me.lbAnzahl.Text = "keine Daten gefunden!"
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel1.Controls.Add(Me.DataGridFilterBox1)
        Me.FlowLayoutPanel1.Controls.Add(Me.lbAnzahl)
        Me.FlowLayoutPanel1.Controls.Add(Me.chkAnzeige)
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(228, 0)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(499, 32)
        Me.FlowLayoutPanel1.TabIndex = 20
        '
        'chkAnzeige
        '
        Me.chkAnzeige.AutoSize = True
        Me.chkAnzeige.Location = New System.Drawing.Point(10, 8)
        Me.chkAnzeige.Margin = New System.Windows.Forms.Padding(3, 8, 3, 3)
        Me.chkAnzeige.Name = "chkAnzeige"
        Me.chkAnzeige.Size = New System.Drawing.Size(140, 17)
        Me.chkAnzeige.TabIndex = 22
        Me.chkAnzeige.Text = "Leereinträge einblenden"
        Me.chkAnzeige.UseVisualStyleBackColor = True
        '
        'cmdUebernahme
        '
        Me.cmdUebernahme.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdUebernahme.Enabled = False
        Me.cmdUebernahme.Image = CType(resources.GetObject("cmdUebernahme.Image"), System.Drawing.Image)
        Me.cmdUebernahme.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdUebernahme.Location = New System.Drawing.Point(635, 452)
        Me.cmdUebernahme.Name = "cmdUebernahme"
        Me.cmdUebernahme.Size = New System.Drawing.Size(95, 23)
        Me.cmdUebernahme.TabIndex = 21
        Me.cmdUebernahme.Text = "Übernehmen"
        Me.cmdUebernahme.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdUebernahme.UseVisualStyleBackColor = True
        '
        'ucBehFlaechenZuw
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.cmdUebernahme)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.lbUeberschrift)
        Me.Controls.Add(Me.dgEbb)
        Me.Name = "ucBehFlaechenZuw"
        Me.Size = New System.Drawing.Size(730, 482)
        CType(Me.dgEbb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgEbb As TORTERIO.TORTERIO_DataGridView
    Friend WithEvents lbUeberschrift As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents DataGridFilterBox1 As TORTERIO.DataGridFilterBox
    Friend WithEvents lbAnzahl As System.Windows.Forms.Label
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents cmdUebernahme As System.Windows.Forms.Button
    Friend WithEvents chkAnzeige As System.Windows.Forms.CheckBox

End Class
