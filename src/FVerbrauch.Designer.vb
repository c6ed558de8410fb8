<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FVerbrauch
    Inherits UserControlEx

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
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FVerbrauch))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.dgVerbrauch = New TORTERIO.TORTERIO_DataGridView()
        Me.lbUeberschrift = New System.Windows.Forms.Label()
        Me.dgUebersicht = New TORTERIO.TORTERIO_DataGridView()
        Me.cmsStatistik = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.StatistikAnzeigenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AuswertungBenchmarkToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdAdd = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.bShowStatistics = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.FlowLayoutPanel4 = New System.Windows.Forms.FlowLayoutPanel()
        Me.cmdReportStromKostenvergleich = New System.Windows.Forms.Button()
        Me.tbBisJahr = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.tbVonJahr = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ttStatistics = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.dgVerbrauch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgUebersicht, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsStatistik.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.FlowLayoutPanel4.SuspendLayout()
        CType(Me.tbBisJahr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbVonJahr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.AccentColor
        Me.TableLayoutPanel1.SetColumnSpan(Me.Panel1, 2)
        Me.Panel1.Location = New System.Drawing.Point(3, 33)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(948, 3)
        Me.Panel1.TabIndex = 13
        '
        'dgVerbrauch
        '
        Me.dgVerbrauch.AllowUserToAddRows = False
        Me.dgVerbrauch.AllowUserToDeleteRows = False
        Me.dgVerbrauch.AllowUserToResizeRows = False
        DataGridViewCellStyle13.BackColor = System.Drawing.Color.Cornsilk
        Me.dgVerbrauch.BackgroundColor = System.Drawing.Color.White
        Me.dgVerbrauch.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle14.BackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(151, Byte), Integer))
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle14.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(151, Byte), Integer))
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgVerbrauch.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle15.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle15.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle15.SelectionBackColor = System.Drawing.Color.Khaki
        DataGridViewCellStyle15.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgVerbrauch.DefaultCellStyle = DataGridViewCellStyle15
        Me.dgVerbrauch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgVerbrauch.EnableHeadersVisualStyles = False
        Me.dgVerbrauch.Location = New System.Drawing.Point(0, 0)
        Me.dgVerbrauch.Margin = New System.Windows.Forms.Padding(0)
        Me.dgVerbrauch.MultiSelect = False
        Me.dgVerbrauch.Name = "dgVerbrauch"
        Me.dgVerbrauch.RowHeadersWidth = 25
        Me.dgVerbrauch.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgVerbrauch.ShowEditingIcon = False
        Me.dgVerbrauch.Size = New System.Drawing.Size(948, 172)
        Me.dgVerbrauch.TabIndex = 12
        '
        'lbUeberschrift
        '
        Me.lbUeberschrift.AutoSize = True
        Me.lbUeberschrift.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbUeberschrift.Location = New System.Drawing.Point(3, 5)
        Me.lbUeberschrift.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lbUeberschrift.Name = "lbUeberschrift"
        Me.lbUeberschrift.Size = New System.Drawing.Size(102, 16)
        Me.lbUeberschrift.TabIndex = 1
        Me.lbUeberschrift.Text = "lbueberschrift"
        '
        'dgUebersicht
        '
        Me.dgUebersicht.AllowUserToAddRows = False
        Me.dgUebersicht.AllowUserToDeleteRows = False
        Me.dgUebersicht.AllowUserToResizeRows = False
        DataGridViewCellStyle16.BackColor = System.Drawing.Color.Cornsilk
        Me.dgUebersicht.BackgroundColor = System.Drawing.Color.White
        Me.dgUebersicht.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle17.BackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(151, Byte), Integer))
        DataGridViewCellStyle17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle17.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle17.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(151, Byte), Integer))
        DataGridViewCellStyle17.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle17.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgUebersicht.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgUebersicht.ContextMenuStrip = Me.cmsStatistik
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle18.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle18.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle18.SelectionBackColor = System.Drawing.Color.Khaki
        DataGridViewCellStyle18.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle18.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgUebersicht.DefaultCellStyle = DataGridViewCellStyle18
        Me.dgUebersicht.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgUebersicht.EnableHeadersVisualStyles = False
        Me.dgUebersicht.Location = New System.Drawing.Point(0, 10)
        Me.dgUebersicht.Margin = New System.Windows.Forms.Padding(0)
        Me.dgUebersicht.MultiSelect = False
        Me.dgUebersicht.Name = "dgUebersicht"
        Me.dgUebersicht.RowHeadersWidth = 25
        Me.dgUebersicht.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgUebersicht.ShowEditingIcon = False
        Me.dgUebersicht.Size = New System.Drawing.Size(948, 165)
        Me.dgUebersicht.TabIndex = 109
        '
        'cmsStatistik
        '
        Me.cmsStatistik.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmsStatistik.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatistikAnzeigenToolStripMenuItem, Me.AuswertungBenchmarkToolStripMenuItem})
        Me.cmsStatistik.Name = "cmsStatistik"
        Me.cmsStatistik.Size = New System.Drawing.Size(214, 56)
        '
        'StatistikAnzeigenToolStripMenuItem
        '
        Me.StatistikAnzeigenToolStripMenuItem.Name = "StatistikAnzeigenToolStripMenuItem"
        Me.StatistikAnzeigenToolStripMenuItem.Size = New System.Drawing.Size(213, 26)
        Me.StatistikAnzeigenToolStripMenuItem.Text = "Statistik anzeigen"
        '
        'AuswertungBenchmarkToolStripMenuItem
        '
        Me.AuswertungBenchmarkToolStripMenuItem.Image = CType(resources.GetObject("AuswertungBenchmarkToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AuswertungBenchmarkToolStripMenuItem.Name = "AuswertungBenchmarkToolStripMenuItem"
        Me.AuswertungBenchmarkToolStripMenuItem.Size = New System.Drawing.Size(213, 26)
        Me.AuswertungBenchmarkToolStripMenuItem.Text = "Auswertung (Benchmark)"
        '
        'cmdAdd
        '
        Me.cmdAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAdd.Image = CType(resources.GetObject("cmdAdd.Image"), System.Drawing.Image)
        Me.cmdAdd.Location = New System.Drawing.Point(917, 3)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(34, 19)
        Me.cmdAdd.TabIndex = 110
        Me.cmdAdd.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.AccentColor
        Me.TableLayoutPanel1.SetColumnSpan(Me.Panel2, 2)
        Me.Panel2.Location = New System.Drawing.Point(3, 406)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(948, 3)
        Me.Panel2.TabIndex = 13
        '
        'cmdSave
        '
        Me.cmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSave.Image = My.Resources.Resources.icon_save
        Me.cmdSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSave.Location = New System.Drawing.Point(780, 3)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(82, 23)
        Me.cmdSave.TabIndex = 11
        Me.cmdSave.Text = "Speichern"
        Me.cmdSave.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.Image = My.Resources.Resources.delete
        Me.cmdExit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdExit.Location = New System.Drawing.Point(868, 3)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(77, 23)
        Me.cmdExit.TabIndex = 10
        Me.cmdExit.Text = "Schließen"
        Me.cmdExit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'bShowStatistics
        '
        Me.bShowStatistics.Location = New System.Drawing.Point(712, 3)
        Me.bShowStatistics.Name = "bShowStatistics"
        Me.bShowStatistics.Size = New System.Drawing.Size(62, 23)
        Me.bShowStatistics.TabIndex = 12
        Me.bShowStatistics.Text = "Statistik"
        Me.bShowStatistics.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.SystemColors.Window
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 80.08386!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 19.91614!))
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lbUeberschrift, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdAdd, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.SplitContainer1, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.FlowLayoutPanel4, 0, 4)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 6
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 12.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 37.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(954, 471)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BackColor = System.Drawing.SystemColors.Window
        Me.TableLayoutPanel1.SetColumnSpan(Me.SplitContainer1, 2)
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 48)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.dgVerbrauch)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.TableLayoutPanel3)
        Me.SplitContainer1.Size = New System.Drawing.Size(948, 351)
        Me.SplitContainer1.SplitterDistance = 172
        Me.SplitContainer1.TabIndex = 111
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.BackColor = System.Drawing.SystemColors.Window
        Me.TableLayoutPanel3.ColumnCount = 1
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.dgUebersicht, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.Panel3, 0, 0)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 2
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(948, 175)
        Me.TableLayoutPanel3.TabIndex = 110
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.AccentColor
        Me.Panel3.Location = New System.Drawing.Point(3, 3)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(942, 3)
        Me.Panel3.TabIndex = 13
        '
        'FlowLayoutPanel4
        '
        Me.FlowLayoutPanel4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.FlowLayoutPanel4, 2)
        Me.FlowLayoutPanel4.Controls.Add(Me.cmdExit)
        Me.FlowLayoutPanel4.Controls.Add(Me.cmdSave)
        Me.FlowLayoutPanel4.Controls.Add(Me.bShowStatistics)
        Me.FlowLayoutPanel4.Controls.Add(Me.cmdReportStromKostenvergleich)
        Me.FlowLayoutPanel4.Controls.Add(Me.tbBisJahr)
        Me.FlowLayoutPanel4.Controls.Add(Me.Label6)
        Me.FlowLayoutPanel4.Controls.Add(Me.tbVonJahr)
        Me.FlowLayoutPanel4.Controls.Add(Me.Label1)
        Me.FlowLayoutPanel4.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.FlowLayoutPanel4.Location = New System.Drawing.Point(3, 417)
        Me.FlowLayoutPanel4.Name = "FlowLayoutPanel4"
        Me.FlowLayoutPanel4.Size = New System.Drawing.Size(948, 30)
        Me.FlowLayoutPanel4.TabIndex = 136
        '
        'cmdReportStromKostenvergleich
        '
        Me.cmdReportStromKostenvergleich.Image = CType(resources.GetObject("cmdReportStromKostenvergleich.Image"), System.Drawing.Image)
        Me.cmdReportStromKostenvergleich.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdReportStromKostenvergleich.Location = New System.Drawing.Point(506, 3)
        Me.cmdReportStromKostenvergleich.Name = "cmdReportStromKostenvergleich"
        Me.cmdReportStromKostenvergleich.Size = New System.Drawing.Size(200, 23)
        Me.cmdReportStromKostenvergleich.TabIndex = 136
        Me.cmdReportStromKostenvergleich.Text = "Verbrauch- Kostenvergleich(Excel)"
        Me.cmdReportStromKostenvergleich.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdReportStromKostenvergleich.UseVisualStyleBackColor = True
        '
        'tbBisJahr
        '
        Me.tbBisJahr.Location = New System.Drawing.Point(447, 5)
        Me.tbBisJahr.Margin = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.tbBisJahr.Maximum = New Decimal(New Integer() {2040, 0, 0, 0})
        Me.tbBisJahr.Minimum = New Decimal(New Integer() {1994, 0, 0, 0})
        Me.tbBisJahr.Name = "tbBisJahr"
        Me.tbBisJahr.Size = New System.Drawing.Size(53, 20)
        Me.tbBisJahr.TabIndex = 134
        Me.tbBisJahr.Value = New Decimal(New Integer() {1994, 0, 0, 0})
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(423, 8)
        Me.Label6.Margin = New System.Windows.Forms.Padding(8, 8, 1, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(20, 13)
        Me.Label6.TabIndex = 135
        Me.Label6.Text = "bis"
        '
        'tbVonJahr
        '
        Me.tbVonJahr.Location = New System.Drawing.Point(358, 5)
        Me.tbVonJahr.Margin = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.tbVonJahr.Maximum = New Decimal(New Integer() {2040, 0, 0, 0})
        Me.tbVonJahr.Minimum = New Decimal(New Integer() {1994, 0, 0, 0})
        Me.tbVonJahr.Name = "tbVonJahr"
        Me.tbVonJahr.Size = New System.Drawing.Size(54, 20)
        Me.tbVonJahr.TabIndex = 137
        Me.tbVonJahr.Value = New Decimal(New Integer() {1994, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(329, 8)
        Me.Label1.Margin = New System.Windows.Forms.Padding(3, 8, 1, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(25, 13)
        Me.Label1.TabIndex = 138
        Me.Label1.Text = "von"
        '
        'FVerbrauch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "FVerbrauch"
        Me.Size = New System.Drawing.Size(954, 471)
        CType(Me.dgVerbrauch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgUebersicht, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsStatistik.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.FlowLayoutPanel4.ResumeLayout(False)
        Me.FlowLayoutPanel4.PerformLayout()
        CType(Me.tbBisJahr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbVonJahr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lbUeberschrift As System.Windows.Forms.Label
    Friend WithEvents dgVerbrauch As TORTERIO.TORTERIO_DataGridView
    Friend WithEvents dgUebersicht As TORTERIO.TORTERIO_DataGridView
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents bShowStatistics As System.Windows.Forms.Button
    Friend WithEvents ttStatistics As System.Windows.Forms.ToolTip
    Friend WithEvents FlowLayoutPanel4 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents cmdReportStromKostenvergleich As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents tbBisJahr As System.Windows.Forms.NumericUpDown
    Friend WithEvents tbVonJahr As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmsStatistik As ContextMenuStrip
    Friend WithEvents StatistikAnzeigenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AuswertungBenchmarkToolStripMenuItem As ToolStripMenuItem
End Class
