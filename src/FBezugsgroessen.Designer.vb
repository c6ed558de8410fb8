<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FBezugsgroessen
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.dgBezug = New TORTERIO.TORTERIO_DataGridView()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lbUeberschrift = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cbBezug = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.tbDatumVon = New System.Windows.Forms.TextBox()
        Me.cmdAdd = New System.Windows.Forms.Button()
        Me.tbMenge = New System.Windows.Forms.TextBox()
        Me.dtp1 = New System.Windows.Forms.DateTimePicker()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdAbschliessen = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.lbBrutto = New System.Windows.Forms.Label()
        Me.lbFaktor = New System.Windows.Forms.Label()
        Me.lbNetto = New System.Windows.Forms.Label()
        Me.lbBehFl = New System.Windows.Forms.Label()
        Me.lbBehFlBrutto = New System.Windows.Forms.Label()
        Me.cbEnergieflaechen = New System.Windows.Forms.ComboBox()
        Me.lbFaktorBehRaume = New System.Windows.Forms.Label()
        Me.Error1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.dgBezug, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.Error1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.SystemColors.Window
        Me.TableLayoutPanel1.ColumnCount = 8
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 24.59893!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 75.40107!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 47.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 82.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 41.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 139.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.dgBezug, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lbUeberschrift, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.cbBezug, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 4, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.tbDatumVon, 5, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdAdd, 7, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.tbMenge, 3, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.dtp1, 6, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 3, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.lbBrutto, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.lbFaktor, 4, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.lbNetto, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.lbBehFl, 4, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.lbBehFlBrutto, 4, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.cbEnergieflaechen, 1, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.lbFaktorBehRaume, 0, 6)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 8
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(802, 384)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'dgBezug
        '
        Me.dgBezug.AllowUserToAddRows = False
        Me.dgBezug.AllowUserToDeleteRows = False
        Me.dgBezug.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Cornsilk
        Me.dgBezug.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.dgBezug.BackgroundColor = System.Drawing.Color.White
        Me.dgBezug.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(151, Byte), Integer))
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(151, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgBezug.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.TableLayoutPanel1.SetColumnSpan(Me.dgBezug, 8)
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.Khaki
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgBezug.EnableHeadersVisualStyles = False
        Me.dgBezug.Location = New System.Drawing.Point(0, 70)
        Me.dgBezug.Margin = New System.Windows.Forms.Padding(0)
        Me.dgBezug.MultiSelect = False
        Me.dgBezug.Name = "dgBezug"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgBezug.RowHeadersWidth = 25
        Me.dgBezug.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgBezug.ShowEditingIcon = False
        Me.dgBezug.Size = New System.Drawing.Size(802, 204)
        Me.dgBezug.TabIndex = 2
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = Global.TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.AccentColor
        Me.TableLayoutPanel1.SetColumnSpan(Me.Panel2, 8)
        Me.Panel2.Location = New System.Drawing.Point(3, 33)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(796, 3)
        Me.Panel2.TabIndex = 10
        '
        'lbUeberschrift
        '
        Me.lbUeberschrift.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.lbUeberschrift, 5)
        Me.lbUeberschrift.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbUeberschrift.Location = New System.Drawing.Point(3, 5)
        Me.lbUeberschrift.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lbUeberschrift.Name = "lbUeberschrift"
        Me.lbUeberschrift.Size = New System.Drawing.Size(370, 16)
        Me.lbUeberschrift.TabIndex = 136
        Me.lbUeberschrift.Text = "Energiebuchhaltungsbereich-Bezugsgrößen-Mengen"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 45)
        Me.Label2.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(69, 13)
        Me.Label2.TabIndex = 137
        Me.Label2.Text = "Bezugsgröße"
        '
        'cbBezug
        '
        Me.cbBezug.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbBezug.FormattingEnabled = True
        Me.cbBezug.Location = New System.Drawing.Point(79, 43)
        Me.cbBezug.Name = "cbBezug"
        Me.cbBezug.Size = New System.Drawing.Size(209, 21)
        Me.cbBezug.TabIndex = 138
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(482, 45)
        Me.Label4.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 13)
        Me.Label4.TabIndex = 137
        Me.Label4.Text = "gültig von"
        '
        'tbDatumVon
        '
        Me.tbDatumVon.BackColor = System.Drawing.SystemColors.Window
        Me.tbDatumVon.Location = New System.Drawing.Point(542, 43)
        Me.tbDatumVon.Name = "tbDatumVon"
        Me.tbDatumVon.Size = New System.Drawing.Size(73, 20)
        Me.tbDatumVon.TabIndex = 139
        '
        'cmdAdd
        '
        Me.cmdAdd.Location = New System.Drawing.Point(665, 43)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(75, 23)
        Me.cmdAdd.TabIndex = 140
        Me.cmdAdd.Text = "hinzufügen"
        Me.cmdAdd.UseVisualStyleBackColor = True
        '
        'tbMenge
        '
        Me.tbMenge.Location = New System.Drawing.Point(362, 43)
        Me.tbMenge.Name = "tbMenge"
        Me.tbMenge.Size = New System.Drawing.Size(100, 20)
        Me.tbMenge.TabIndex = 139
        '
        'dtp1
        '
        Me.dtp1.Location = New System.Drawing.Point(624, 43)
        Me.dtp1.Name = "dtp1"
        Me.dtp1.Size = New System.Drawing.Size(20, 20)
        Me.dtp1.TabIndex = 141
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(315, 45)
        Me.Label3.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(40, 13)
        Me.Label3.TabIndex = 137
        Me.Label3.Text = "Menge"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel2.ColumnCount = 3
        Me.TableLayoutPanel1.SetColumnSpan(Me.TableLayoutPanel2, 5)
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.cmdAbschliessen, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.cmdSave, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.cmdExit, 2, 0)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(500, 352)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(299, 27)
        Me.TableLayoutPanel2.TabIndex = 142
        '
        'cmdAbschliessen
        '
        Me.cmdAbschliessen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAbschliessen.Location = New System.Drawing.Point(35, 3)
        Me.cmdAbschliessen.Name = "cmdAbschliessen"
        Me.cmdAbschliessen.Size = New System.Drawing.Size(82, 21)
        Me.cmdAbschliessen.TabIndex = 12
        Me.cmdAbschliessen.Text = "Abschließen"
        Me.cmdAbschliessen.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSave.Image = My.Resources.Resources.icon_save
        Me.cmdSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSave.Location = New System.Drawing.Point(123, 3)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(83, 21)
        Me.cmdSave.TabIndex = 11
        Me.cmdSave.Text = "Speichern"
        Me.cmdSave.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.Image = My.Resources.Resources.delete
        Me.cmdExit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdExit.Location = New System.Drawing.Point(212, 3)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(78, 21)
        Me.cmdExit.TabIndex = 10
        Me.cmdExit.Text = "Schließen"
        Me.cmdExit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'lbBrutto
        '
        Me.lbBrutto.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.lbBrutto, 4)
        Me.lbBrutto.Location = New System.Drawing.Point(3, 279)
        Me.lbBrutto.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lbBrutto.Name = "lbBrutto"
        Me.lbBrutto.Size = New System.Drawing.Size(70, 13)
        Me.lbBrutto.TabIndex = 137
        Me.lbBrutto.Text = "Fläche Brutto"
        '
        'lbFaktor
        '
        Me.lbFaktor.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.lbFaktor, 4)
        Me.lbFaktor.Location = New System.Drawing.Point(482, 329)
        Me.lbFaktor.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lbFaktor.Name = "lbFaktor"
        Me.lbFaktor.Size = New System.Drawing.Size(37, 13)
        Me.lbFaktor.TabIndex = 137
        Me.lbFaktor.Text = "Faktor"
        '
        'lbNetto
        '
        Me.lbNetto.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.lbNetto, 4)
        Me.lbNetto.Location = New System.Drawing.Point(3, 304)
        Me.lbNetto.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lbNetto.Name = "lbNetto"
        Me.lbNetto.Size = New System.Drawing.Size(68, 13)
        Me.lbNetto.TabIndex = 137
        Me.lbNetto.Text = "Fläche Netto"
        '
        'lbBehFl
        '
        Me.lbBehFl.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.lbBehFl, 4)
        Me.lbBehFl.Location = New System.Drawing.Point(482, 304)
        Me.lbBehFl.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lbBehFl.Name = "lbBehFl"
        Me.lbBehFl.Size = New System.Drawing.Size(105, 13)
        Me.lbBehFl.TabIndex = 137
        Me.lbBehFl.Text = "beheizte Nettofläche"
        '
        'lbBehFlBrutto
        '
        Me.lbBehFlBrutto.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.lbBehFlBrutto, 4)
        Me.lbBehFlBrutto.Location = New System.Drawing.Point(482, 279)
        Me.lbBehFlBrutto.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lbBehFlBrutto.Name = "lbBehFlBrutto"
        Me.lbBehFlBrutto.Size = New System.Drawing.Size(107, 13)
        Me.lbBehFlBrutto.TabIndex = 137
        Me.lbBehFlBrutto.Text = "beheizte Bruttofläche"
        '
        'cbEnergieflaechen
        '
        Me.cbEnergieflaechen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.cbEnergieflaechen, 2)
        Me.cbEnergieflaechen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbEnergieflaechen.FormattingEnabled = True
        Me.cbEnergieflaechen.Location = New System.Drawing.Point(79, 352)
        Me.cbEnergieflaechen.Name = "cbEnergieflaechen"
        Me.cbEnergieflaechen.Size = New System.Drawing.Size(277, 21)
        Me.cbEnergieflaechen.TabIndex = 143
        '
        'lbFaktorBehRaume
        '
        Me.lbFaktorBehRaume.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.lbFaktorBehRaume, 2)
        Me.lbFaktorBehRaume.Location = New System.Drawing.Point(3, 327)
        Me.lbFaktorBehRaume.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.lbFaktorBehRaume.Name = "lbFaktorBehRaume"
        Me.lbFaktorBehRaume.Size = New System.Drawing.Size(98, 13)
        Me.lbFaktorBehRaume.TabIndex = 144
        Me.lbFaktorBehRaume.Text = "Faktor beh. Räume"
        '
        'Error1
        '
        Me.Error1.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.Error1.ContainerControl = Me
        '
        'FBezugsgroessen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(802, 384)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "FBezugsgroessen"
        Me.Text = "Bezugsgrößen"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.dgBezug, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel2.ResumeLayout(False)
        CType(Me.Error1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents dgBezug As TORTERIO.TORTERIO_DataGridView
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lbUeberschrift As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cbBezug As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents tbDatumVon As System.Windows.Forms.TextBox
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents tbMenge As System.Windows.Forms.TextBox
    Friend WithEvents dtp1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Error1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmdAbschliessen As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents lbBehFl As Label
    Friend WithEvents lbBrutto As Label
    Friend WithEvents lbNetto As Label
    Friend WithEvents lbFaktor As Label
    Friend WithEvents lbBehFlBrutto As Label
    Friend WithEvents cbEnergieflaechen As ComboBox
    Friend WithEvents lbFaktorBehRaume As Label
End Class
