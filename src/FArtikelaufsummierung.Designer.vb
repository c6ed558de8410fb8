<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FArtikelaufsummierung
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FArtikelaufsummierung))
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.lbueberschrift = New System.Windows.Forms.Label()
        Me.cmdAbschliessen = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdAdd = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cbAdd = New System.Windows.Forms.ComboBox()
        Me.dgArtikel = New TORTERIO.TORTERIO_DataGridView()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.cbMengeOrKosten = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        CType(Me.dgArtikel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbueberschrift
        '
        Me.lbueberschrift.AutoSize = True
        Me.lbueberschrift.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbueberschrift.Location = New System.Drawing.Point(2, 4)
        Me.lbueberschrift.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.lbueberschrift.Name = "lbueberschrift"
        Me.lbueberschrift.Size = New System.Drawing.Size(250, 19)
        Me.lbueberschrift.TabIndex = 113
        Me.lbueberschrift.Text = "Tarifwartung - Artikel bearbeiten"
        '
        'cmdAbschliessen
        '
        Me.cmdAbschliessen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAbschliessen.Location = New System.Drawing.Point(165, 3)
        Me.cmdAbschliessen.Name = "cmdAbschliessen"
        Me.cmdAbschliessen.Size = New System.Drawing.Size(82, 24)
        Me.cmdAbschliessen.TabIndex = 13
        Me.cmdAbschliessen.Text = "Abschließen"
        Me.cmdAbschliessen.UseVisualStyleBackColor = True
        Me.cmdAbschliessen.Visible = False
        '
        'cmdClose
        '
        Me.cmdClose.Image = My.Resources.Resources.delete
        Me.cmdClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdClose.Location = New System.Drawing.Point(345, 3)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(78, 23)
        Me.cmdClose.TabIndex = 10
        Me.cmdClose.Text = "Schließen"
        Me.cmdClose.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSave.Image = My.Resources.Resources.icon_save
        Me.cmdSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSave.Location = New System.Drawing.Point(253, 3)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(86, 23)
        Me.cmdSave.TabIndex = 11
        Me.cmdSave.Text = "Speichern"
        Me.cmdSave.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSave.UseVisualStyleBackColor = True
        Me.cmdSave.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 70)
        Me.Label1.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(97, 13)
        Me.Label1.TabIndex = 117
        Me.Label1.Text = "Artikelbezeichnung"
        '
        'cmdAdd
        '
        Me.cmdAdd.Image = CType(resources.GetObject("cmdAdd.Image"), System.Drawing.Image)
        Me.cmdAdd.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdAdd.Location = New System.Drawing.Point(497, 65)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(82, 23)
        Me.cmdAdd.TabIndex = 118
        Me.cmdAdd.Text = "hinzufügen"
        Me.cmdAdd.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdAdd.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = Global.TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.AccentColor
        Me.Panel1.Location = New System.Drawing.Point(9, 31)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(572, 3)
        Me.Panel1.TabIndex = 116
        '
        'cbAdd
        '
        Me.cbAdd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAdd.FormattingEnabled = True
        Me.cbAdd.Location = New System.Drawing.Point(109, 67)
        Me.cbAdd.MaxDropDownItems = 16
        Me.cbAdd.Name = "cbAdd"
        Me.cbAdd.Size = New System.Drawing.Size(382, 21)
        Me.cbAdd.TabIndex = 119
        '
        'dgArtikel
        '
        Me.dgArtikel.AllowUserToAddRows = False
        Me.dgArtikel.AllowUserToDeleteRows = False
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.Cornsilk
        Me.dgArtikel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgArtikel.BackgroundColor = System.Drawing.Color.White
        Me.dgArtikel.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(151, Byte), Integer))
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(151, Byte), Integer))
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgArtikel.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.Color.Khaki
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgArtikel.EnableHeadersVisualStyles = False
        Me.dgArtikel.Location = New System.Drawing.Point(9, 91)
        Me.dgArtikel.Margin = New System.Windows.Forms.Padding(0)
        Me.dgArtikel.MultiSelect = False
        Me.dgArtikel.Name = "dgArtikel"
        Me.dgArtikel.RowHeadersWidth = 25
        Me.dgArtikel.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgArtikel.ShowEditingIcon = False
        Me.dgArtikel.Size = New System.Drawing.Size(572, 220)
        Me.dgArtikel.TabIndex = 114
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdClose)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdSave)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdAbschliessen)
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(159, 314)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(426, 35)
        Me.FlowLayoutPanel1.TabIndex = 120
        '
        'cbMengeOrKosten
        '
        Me.cbMengeOrKosten.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbMengeOrKosten.FormattingEnabled = True
        Me.cbMengeOrKosten.Items.AddRange(New Object() {"Menge", "Kosten"})
        Me.cbMengeOrKosten.Location = New System.Drawing.Point(280, 40)
        Me.cbMengeOrKosten.Name = "cbMengeOrKosten"
        Me.cbMengeOrKosten.Size = New System.Drawing.Size(211, 21)
        Me.cbMengeOrKosten.TabIndex = 121
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 43)
        Me.Label2.Margin = New System.Windows.Forms.Padding(3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(246, 13)
        Me.Label2.TabIndex = 122
        Me.Label2.Text = "Was soll aufsummiert werden? Menge oder Kosten"
        '
        'FArtikelaufsummierung
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(597, 356)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cbMengeOrKosten)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.lbueberschrift)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdAdd)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.cbAdd)
        Me.Controls.Add(Me.dgArtikel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FArtikelaufsummierung"
        Me.Text = "Artikelaufsummierung"
        CType(Me.dgArtikel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lbueberschrift As Label
    Friend WithEvents cmdAbschliessen As Button
    Friend WithEvents cmdClose As Button
    Friend WithEvents cmdSave As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents cmdAdd As Button
    Friend WithEvents Panel1 As Panel
    Friend WithEvents cbAdd As ComboBox
    Friend WithEvents dgArtikel As TORTERIO.TORTERIO_DataGridView
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents cbMengeOrKosten As ComboBox
    Friend WithEvents Label2 As Label
End Class
