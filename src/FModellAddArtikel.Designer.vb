<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FModellAddArtikel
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
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FModellAddArtikel))
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.cmdAbschliessen = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.lbueberschrift = New System.Windows.Forms.Label()
        Me.dgArtikel = New TORTERIO.TORTERIO_DataGridView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdAdd = New System.Windows.Forms.Button()
        Me.cbAdd = New System.Windows.Forms.ComboBox()
        Me.cmdAuswahl = New System.Windows.Forms.Button()
        Me.cmdMengenPreisfaktor = New System.Windows.Forms.Button()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.cmdAddPreis = New System.Windows.Forms.Button()
        Me.chkFilterTarif = New System.Windows.Forms.CheckBox()
        Me.chkFilterNurGueltige = New System.Windows.Forms.CheckBox()
        Me.chkShowAllePreise = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dgPreise = New TORTERIO.TORTERIO_DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmdAddArtikel = New System.Windows.Forms.Button()
        Me.FlowLayoutPanel3 = New System.Windows.Forms.FlowLayoutPanel()
        Me.cmdZuweisung = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.dgArtikel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.FlowLayoutPanel2.SuspendLayout()
        CType(Me.dgPreise, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdAbschliessen
        '
        Me.cmdAbschliessen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAbschliessen.Location = New System.Drawing.Point(264, 3)
        Me.cmdAbschliessen.Name = "cmdAbschliessen"
        Me.cmdAbschliessen.Size = New System.Drawing.Size(82, 23)
        Me.cmdAbschliessen.TabIndex = 13
        Me.cmdAbschliessen.Text = "Abschließen"
        Me.cmdAbschliessen.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.Image = My.Resources.Resources.delete
        Me.cmdExit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdExit.Location = New System.Drawing.Point(445, 3)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(78, 23)
        Me.cmdExit.TabIndex = 10
        Me.cmdExit.Text = "Schließen"
        Me.cmdExit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSave.Image = My.Resources.Resources.icon_save
        Me.cmdSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSave.Location = New System.Drawing.Point(352, 3)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(87, 23)
        Me.cmdSave.TabIndex = 11
        Me.cmdSave.Text = "Speichern"
        Me.cmdSave.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'lbueberschrift
        '
        Me.lbueberschrift.AutoSize = True
        Me.lbueberschrift.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbueberschrift.Location = New System.Drawing.Point(12, 14)
        Me.lbueberschrift.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.lbueberschrift.Name = "lbueberschrift"
        Me.lbueberschrift.Size = New System.Drawing.Size(250, 19)
        Me.lbueberschrift.TabIndex = 8
        Me.lbueberschrift.Text = "Tarifwartung - Artikel bearbeiten"
        '
        'dgArtikel
        '
        Me.dgArtikel.AllowUserToAddRows = False
        Me.dgArtikel.AllowUserToDeleteRows = False
        DataGridViewCellStyle14.BackColor = System.Drawing.Color.Cornsilk
        Me.dgArtikel.BackgroundColor = System.Drawing.Color.White
        Me.dgArtikel.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle15.BackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(151, Byte), Integer))
        DataGridViewCellStyle15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle15.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle15.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(151, Byte), Integer))
        DataGridViewCellStyle15.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgArtikel.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle16.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle16.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle16.SelectionBackColor = System.Drawing.Color.Khaki
        DataGridViewCellStyle16.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle16.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgArtikel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgArtikel.EnableHeadersVisualStyles = False
        Me.dgArtikel.Location = New System.Drawing.Point(0, 0)
        Me.dgArtikel.Margin = New System.Windows.Forms.Padding(0)
        Me.dgArtikel.MultiSelect = False
        Me.dgArtikel.Name = "dgArtikel"
        Me.dgArtikel.RowHeadersWidth = 25
        Me.dgArtikel.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgArtikel.ShowEditingIcon = False
        Me.dgArtikel.Size = New System.Drawing.Size(1274, 449)
        Me.dgArtikel.TabIndex = 9
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = Global.TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.AccentColor
        Me.Panel1.Location = New System.Drawing.Point(3, 74)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1274, 3)
        Me.Panel1.TabIndex = 107
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 5)
        Me.Label1.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(97, 13)
        Me.Label1.TabIndex = 108
        Me.Label1.Text = "Artikelbezeichnung"
        '
        'cmdAdd
        '
        Me.cmdAdd.Location = New System.Drawing.Point(524, 3)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(121, 23)
        Me.cmdAdd.TabIndex = 110
        Me.cmdAdd.Text = "Artikel hinzufügen"
        Me.ToolTip1.SetToolTip(Me.cmdAdd, "ausgewählten Artikel zum Modell hinzufügen")
        Me.cmdAdd.UseVisualStyleBackColor = True
        '
        'cbAdd
        '
        Me.cbAdd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAdd.FormattingEnabled = True
        Me.cbAdd.Location = New System.Drawing.Point(106, 3)
        Me.cbAdd.MaxDropDownItems = 16
        Me.cbAdd.Name = "cbAdd"
        Me.cbAdd.Size = New System.Drawing.Size(371, 21)
        Me.cbAdd.TabIndex = 111
        '
        'cmdAuswahl
        '
        Me.cmdAuswahl.Image = My.Resources.Resources.search
        Me.cmdAuswahl.Location = New System.Drawing.Point(483, 3)
        Me.cmdAuswahl.Name = "cmdAuswahl"
        Me.cmdAuswahl.Size = New System.Drawing.Size(35, 23)
        Me.cmdAuswahl.TabIndex = 112
        Me.ToolTip1.SetToolTip(Me.cmdAuswahl, "Artikelauswahl")
        Me.cmdAuswahl.UseVisualStyleBackColor = True
        '
        'cmdMengenPreisfaktor
        '
        Me.cmdMengenPreisfaktor.Location = New System.Drawing.Point(78, 3)
        Me.cmdMengenPreisfaktor.Name = "cmdMengenPreisfaktor"
        Me.cmdMengenPreisfaktor.Size = New System.Drawing.Size(180, 23)
        Me.cmdMengenPreisfaktor.TabIndex = 113
        Me.cmdMengenPreisfaktor.Text = "Mengenpreisfaktor bearbeiten"
        Me.cmdMengenPreisfaktor.UseVisualStyleBackColor = True
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdExit)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdSave)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdAbschliessen)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdMengenPreisfaktor)
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(751, 775)
        Me.FlowLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(526, 27)
        Me.FlowLayoutPanel1.TabIndex = 114
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 83)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.dgArtikel)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.FlowLayoutPanel2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.dgPreise)
        Me.SplitContainer1.Size = New System.Drawing.Size(1274, 689)
        Me.SplitContainer1.SplitterDistance = 449
        Me.SplitContainer1.TabIndex = 115
        '
        'FlowLayoutPanel2
        '
        Me.FlowLayoutPanel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel2.Controls.Add(Me.cmdAddPreis)
        Me.FlowLayoutPanel2.Controls.Add(Me.chkFilterTarif)
        Me.FlowLayoutPanel2.Controls.Add(Me.chkFilterNurGueltige)
        Me.FlowLayoutPanel2.Controls.Add(Me.chkShowAllePreise)
        Me.FlowLayoutPanel2.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.FlowLayoutPanel2.Location = New System.Drawing.Point(281, -1)
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        Me.FlowLayoutPanel2.Size = New System.Drawing.Size(990, 26)
        Me.FlowLayoutPanel2.TabIndex = 14
        '
        'cmdAddPreis
        '
        Me.cmdAddPreis.Image = CType(resources.GetObject("cmdAddPreis.Image"), System.Drawing.Image)
        Me.cmdAddPreis.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdAddPreis.Location = New System.Drawing.Point(880, 0)
        Me.cmdAddPreis.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdAddPreis.Name = "cmdAddPreis"
        Me.cmdAddPreis.Size = New System.Drawing.Size(110, 23)
        Me.cmdAddPreis.TabIndex = 14
        Me.cmdAddPreis.Text = "Preis hinzufügen"
        Me.cmdAddPreis.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.cmdAddPreis, "einen neuen Preis anlegen")
        Me.cmdAddPreis.UseVisualStyleBackColor = True
        '
        'chkFilterTarif
        '
        Me.chkFilterTarif.AutoSize = True
        Me.chkFilterTarif.Checked = True
        Me.chkFilterTarif.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFilterTarif.Location = New System.Drawing.Point(751, 3)
        Me.chkFilterTarif.Name = "chkFilterTarif"
        Me.chkFilterTarif.Size = New System.Drawing.Size(126, 17)
        Me.chkFilterTarif.TabIndex = 13
        Me.chkFilterTarif.Text = "Gütlig für diesen Tarif"
        Me.chkFilterTarif.UseVisualStyleBackColor = True
        '
        'chkFilterNurGueltige
        '
        Me.chkFilterNurGueltige.AutoSize = True
        Me.chkFilterNurGueltige.Location = New System.Drawing.Point(592, 3)
        Me.chkFilterNurGueltige.Name = "chkFilterNurGueltige"
        Me.chkFilterNurGueltige.Size = New System.Drawing.Size(153, 17)
        Me.chkFilterNurGueltige.TabIndex = 12
        Me.chkFilterNurGueltige.Text = "nur gültige Preise anzeigen"
        Me.chkFilterNurGueltige.UseVisualStyleBackColor = True
        '
        'chkShowAllePreise
        '
        Me.chkShowAllePreise.AutoSize = True
        Me.chkShowAllePreise.Location = New System.Drawing.Point(465, 3)
        Me.chkShowAllePreise.Name = "chkShowAllePreise"
        Me.chkShowAllePreise.Size = New System.Drawing.Size(121, 17)
        Me.chkShowAllePreise.TabIndex = 15
        Me.chkShowAllePreise.Text = "Alle Preise anzeigen"
        Me.ToolTip1.SetToolTip(Me.chkShowAllePreise, "Alle Artikelpreise zu diesem Modell anzeigen")
        Me.chkShowAllePreise.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(3, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(231, 16)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Preise zum ausgewählten Artikel"
        '
        'dgPreise
        '
        Me.dgPreise.AllowUserToAddRows = False
        Me.dgPreise.AllowUserToDeleteRows = False
        DataGridViewCellStyle18.BackColor = System.Drawing.Color.Cornsilk
        Me.dgPreise.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgPreise.BackgroundColor = System.Drawing.Color.White
        Me.dgPreise.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle19.BackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(151, Byte), Integer))
        DataGridViewCellStyle19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle19.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle19.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(151, Byte), Integer))
        DataGridViewCellStyle19.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle19.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgPreise.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle17.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle17.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle17.SelectionBackColor = System.Drawing.Color.Khaki
        DataGridViewCellStyle17.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle17.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgPreise.EnableHeadersVisualStyles = False
        Me.dgPreise.Location = New System.Drawing.Point(0, 28)
        Me.dgPreise.Margin = New System.Windows.Forms.Padding(0)
        Me.dgPreise.MultiSelect = False
        Me.dgPreise.Name = "dgPreise"
        Me.dgPreise.RowHeadersWidth = 25
        Me.dgPreise.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgPreise.ShowEditingIcon = False
        Me.dgPreise.Size = New System.Drawing.Size(1274, 208)
        Me.dgPreise.TabIndex = 10
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "posnr"
        Me.DataGridViewTextBoxColumn1.HeaderText = "PosNr."
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "Artikelcode"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "Artikelbezeichnung"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.DataPropertyName = "art"
        Me.DataGridViewTextBoxColumn4.HeaderText = ""
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        '
        'cmdAddArtikel
        '
        Me.cmdAddArtikel.Image = CType(resources.GetObject("cmdAddArtikel.Image"), System.Drawing.Image)
        Me.cmdAddArtikel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdAddArtikel.Location = New System.Drawing.Point(651, 3)
        Me.cmdAddArtikel.Name = "cmdAddArtikel"
        Me.cmdAddArtikel.Size = New System.Drawing.Size(133, 23)
        Me.cmdAddArtikel.TabIndex = 116
        Me.cmdAddArtikel.Text = "neuen Artikel anlegen"
        Me.cmdAddArtikel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.cmdAddArtikel, "einen neuen Artikel anlegen")
        Me.cmdAddArtikel.UseVisualStyleBackColor = True
        '
        'FlowLayoutPanel3
        '
        Me.FlowLayoutPanel3.Controls.Add(Me.Label1)
        Me.FlowLayoutPanel3.Controls.Add(Me.cbAdd)
        Me.FlowLayoutPanel3.Controls.Add(Me.cmdAuswahl)
        Me.FlowLayoutPanel3.Controls.Add(Me.cmdAdd)
        Me.FlowLayoutPanel3.Controls.Add(Me.cmdAddArtikel)
        Me.FlowLayoutPanel3.Controls.Add(Me.cmdZuweisung)
        Me.FlowLayoutPanel3.Location = New System.Drawing.Point(3, 40)
        Me.FlowLayoutPanel3.Name = "FlowLayoutPanel3"
        Me.FlowLayoutPanel3.Size = New System.Drawing.Size(1271, 28)
        Me.FlowLayoutPanel3.TabIndex = 117
        '
        'cmdZuweisung
        '
        Me.cmdZuweisung.Image = CType(resources.GetObject("cmdZuweisung.Image"), System.Drawing.Image)
        Me.cmdZuweisung.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdZuweisung.Location = New System.Drawing.Point(790, 3)
        Me.cmdZuweisung.Name = "cmdZuweisung"
        Me.cmdZuweisung.Size = New System.Drawing.Size(236, 23)
        Me.cmdZuweisung.TabIndex = 117
        Me.cmdZuweisung.Text = "Welchem Zähler ist der Tarif zugeordnet"
        Me.cmdZuweisung.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.cmdZuweisung, "Zu welchem Zähler ist das Tarifmodell zugeordnet")
        Me.cmdZuweisung.UseVisualStyleBackColor = True
        '
        'FModellAddArtikel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1282, 809)
        Me.Controls.Add(Me.FlowLayoutPanel3)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.lbueberschrift)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "FModellAddArtikel"
        Me.Text = "Tarifwartung - Artikel bearbeiten"
        CType(Me.dgArtikel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        Me.FlowLayoutPanel2.ResumeLayout(False)
        Me.FlowLayoutPanel2.PerformLayout()
        CType(Me.dgPreise, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanel3.ResumeLayout(False)
        Me.FlowLayoutPanel3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbueberschrift As System.Windows.Forms.Label
    Friend WithEvents dgArtikel As TORTERIO.TORTERIO_DataGridView
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents cbAdd As System.Windows.Forms.ComboBox
    Friend WithEvents cmdAbschliessen As System.Windows.Forms.Button
    Friend WithEvents cmdAuswahl As System.Windows.Forms.Button
    Friend WithEvents cmdMengenPreisfaktor As System.Windows.Forms.Button
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents dgPreise As TORTERIO.TORTERIO_DataGridView
    Friend WithEvents cmdAddArtikel As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkFilterNurGueltige As System.Windows.Forms.CheckBox
    Friend WithEvents chkFilterTarif As System.Windows.Forms.CheckBox
    Friend WithEvents FlowLayoutPanel2 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents cmdAddPreis As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents FlowLayoutPanel3 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents chkShowAllePreise As System.Windows.Forms.CheckBox
    Friend WithEvents cmdZuweisung As Button
End Class
