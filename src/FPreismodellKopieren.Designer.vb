<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FPreismodellKopieren
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FPreismodellKopieren))
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dgArtikel = New TORTERIO.TORTERIO_DataGridView()
        Me.cmbTarifmodell = New System.Windows.Forms.ComboBox()
        Me.lbJahr = New System.Windows.Forms.Label()
        Me.tbJahrVon = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.tbJahrNach = New System.Windows.Forms.NumericUpDown()
        Me.FlowLayoutPanel2.SuspendLayout()
        CType(Me.dgArtikel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbJahrVon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanel1.SuspendLayout()
        CType(Me.tbJahrNach, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        'FlowLayoutPanel2
        Me.FlowLayoutPanel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel2.Controls.Add(Me.cmdClose)
        Me.FlowLayoutPanel2.Controls.Add(Me.cmdSave)
        Me.FlowLayoutPanel2.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.FlowLayoutPanel2.Location = New System.Drawing.Point(467, 310)
        Me.FlowLayoutPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        Me.FlowLayoutPanel2.Size = New System.Drawing.Size(303, 30)
        Me.FlowLayoutPanel2.TabIndex = 31
        'cmdClose
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.Image = My.Resources.Resources.delete
        Me.cmdClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdClose.Location = New System.Drawing.Point(225, 3)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(75, 23)
        Me.cmdClose.TabIndex = 0
        Me.cmdClose.Text = "Schließen"
        Me.cmdClose.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdClose.UseVisualStyleBackColor = True
        'cmdSave
        Me.cmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSave.Image = My.Resources.Resources.icon_save
        Me.cmdSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSave.Location = New System.Drawing.Point(133, 3)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(86, 23)
        Me.cmdSave.TabIndex = 1
        Me.cmdSave.Text = "Speichern"
        Me.cmdSave.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSave.UseVisualStyleBackColor = True
        'Panel2
        Me.Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.AccentColor
        Me.Panel2.Location = New System.Drawing.Point(12, 36)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(758, 3)
        Me.Panel2.TabIndex = 54
        'Label1
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 7)
        Me.Label1.Margin = New System.Windows.Forms.Padding(3, 7, 3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 13)
        Me.Label1.TabIndex = 53
        Me.Label1.Text = "Tarifmodell"
        'dgArtikel
        Me.dgArtikel.AllowUserToAddRows = False
        Me.dgArtikel.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Cornsilk
        Me.dgArtikel.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgArtikel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgArtikel.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.dgArtikel.BackgroundColor = System.Drawing.Color.White
        Me.dgArtikel.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(151, Byte), Integer))
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(151, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgArtikel.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgArtikel.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.Khaki
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgArtikel.DefaultCellStyle = DataGridViewCellStyle3
        Me.dgArtikel.EnableHeadersVisualStyles = False
        Me.dgArtikel.Location = New System.Drawing.Point(10, 42)
        Me.dgArtikel.Margin = New System.Windows.Forms.Padding(0)
        Me.dgArtikel.MultiSelect = False
        Me.dgArtikel.Name = "dgArtikel"
        Me.dgArtikel.RowHeadersWidth = 25
        Me.dgArtikel.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgArtikel.ShowEditingIcon = False
        Me.dgArtikel.Size = New System.Drawing.Size(760, 268)
        Me.dgArtikel.TabIndex = 52
        'cmbTarifmodell
        Me.cmbTarifmodell.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTarifmodell.FormattingEnabled = True
        Me.cmbTarifmodell.Location = New System.Drawing.Point(67, 3)
        Me.cmbTarifmodell.Name = "cmbTarifmodell"
        Me.cmbTarifmodell.Size = New System.Drawing.Size(329, 21)
        Me.cmbTarifmodell.TabIndex = 55
        'lbJahr
        Me.lbJahr.AutoSize = True
        Me.lbJahr.Location = New System.Drawing.Point(402, 7)
        Me.lbJahr.Margin = New System.Windows.Forms.Padding(3, 7, 3, 0)
        Me.lbJahr.Name = "lbJahr"
        Me.lbJahr.Size = New System.Drawing.Size(48, 13)
        Me.lbJahr.TabIndex = 56
        Me.lbJahr.Text = "von Jahr"
        'tbJahrVon
        Me.tbJahrVon.Location = New System.Drawing.Point(456, 3)
        Me.tbJahrVon.Maximum = New Decimal(New Integer() {2025, 0, 0, 0})
        Me.tbJahrVon.Minimum = New Decimal(New Integer() {1999, 0, 0, 0})
        Me.tbJahrVon.Name = "tbJahrVon"
        Me.tbJahrVon.Size = New System.Drawing.Size(52, 20)
        Me.tbJahrVon.TabIndex = 57
        Me.tbJahrVon.Value = New Decimal(New Integer() {2010, 0, 0, 0})
        'Label2
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(514, 7)
        Me.Label2.Margin = New System.Windows.Forms.Padding(3, 7, 3, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 13)
        Me.Label2.TabIndex = 58
        Me.Label2.Text = "nach Jahr"
        'FlowLayoutPanel1
        Me.FlowLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel1.Controls.Add(Me.Label1)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmbTarifmodell)
        Me.FlowLayoutPanel1.Controls.Add(Me.lbJahr)
        Me.FlowLayoutPanel1.Controls.Add(Me.tbJahrVon)
        Me.FlowLayoutPanel1.Controls.Add(Me.Label2)
        Me.FlowLayoutPanel1.Controls.Add(Me.tbJahrNach)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(12, 4)
        Me.FlowLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(758, 29)
        Me.FlowLayoutPanel1.TabIndex = 59
        'tbJahrNach
        Me.tbJahrNach.Location = New System.Drawing.Point(574, 3)
        Me.tbJahrNach.Maximum = New Decimal(New Integer() {2025, 0, 0, 0})
        Me.tbJahrNach.Minimum = New Decimal(New Integer() {1999, 0, 0, 0})
        Me.tbJahrNach.Name = "tbJahrNach"
        Me.tbJahrNach.Size = New System.Drawing.Size(52, 20)
        Me.tbJahrNach.TabIndex = 59
        Me.tbJahrNach.Value = New Decimal(New Integer() {2011, 0, 0, 0})
        'FPreismodellKopieren
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(783, 349)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.dgArtikel)
        Me.Controls.Add(Me.FlowLayoutPanel2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FPreismodellKopieren"
        Me.Text = "Preismodell Kopieren"
        Me.FlowLayoutPanel2.ResumeLayout(False)
        CType(Me.dgArtikel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbJahrVon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        CType(Me.tbJahrNach, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents FlowLayoutPanel2 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dgArtikel As TORTERIO.TORTERIO_DataGridView
    Friend WithEvents cmbTarifmodell As System.Windows.Forms.ComboBox
    Friend WithEvents lbJahr As System.Windows.Forms.Label
    Friend WithEvents tbJahrVon As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents tbJahrNach As System.Windows.Forms.NumericUpDown
End Class
