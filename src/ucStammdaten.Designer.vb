Partial Class ucStammdaten
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle19 As TORTERIO.TORTERIO_AlternatingRowsDefaultCellStyleDG = New TORTERIO.TORTERIO_AlternatingRowsDefaultCellStyleDG()
        Dim DefaultTheme5 As TORTERIO.TORTERIO_Theming.Themes.DefaultTheme = New TORTERIO.TORTERIO_Theming.Themes.DefaultTheme()
        Dim DataGridViewCellStyle20 As TORTERIO.TORTERIO_ColumnHeadersDefaultCellStyleDG = New TORTERIO.TORTERIO_ColumnHeadersDefaultCellStyleDG()
        Dim DataGridViewCellStyle21 As TORTERIO.TORTERIO_DefaultCellStyleDG = New TORTERIO.TORTERIO_DefaultCellStyleDG()
        Dim DataGridViewCellStyle22 As TORTERIO.TORTERIO_RowHeadersDefaultCellStyleDG = New TORTERIO.TORTERIO_RowHeadersDefaultCellStyleDG()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucStammdaten))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lbUeberschrift = New System.Windows.Forms.Label()
        Me.dgStamm = New TORTERIO.TORTERIO_DataGridView()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.lbAdr = New System.Windows.Forms.Label()
        Me.cbAdresse = New System.Windows.Forms.ComboBox()
        Me.lbGruppeCB = New System.Windows.Forms.Label()
        Me.cbGruppe = New System.Windows.Forms.ComboBox()
        Me.lbAdd = New System.Windows.Forms.Label()
        Me.tbAdd = New System.Windows.Forms.TextBox()
        Me.lbZweiterlabel = New System.Windows.Forms.Label()
        Me.tbZweiteTb = New System.Windows.Forms.TextBox()
        Me.lbAbk = New System.Windows.Forms.Label()
        Me.tbAbk = New System.Windows.Forms.TextBox()
        Me.lbTarif = New System.Windows.Forms.Label()
        Me.cbTarif = New System.Windows.Forms.ComboBox()
        Me.lbJahr = New System.Windows.Forms.Label()
        Me.cmbJahr = New System.Windows.Forms.ComboBox()
        Me.lbFilterBereich = New System.Windows.Forms.Label()
        Me.cmbBereichsFilter = New System.Windows.Forms.ComboBox()
        Me.lbFilterBereichTarif = New System.Windows.Forms.Label()
        Me.cmbBereichsFilterTarif = New System.Windows.Forms.ComboBox()
        Me.chkGueltigeAnzeigen = New System.Windows.Forms.CheckBox()
        Me.cmdAdd = New System.Windows.Forms.Button()
        Me.cmdPreisModellkopieren = New System.Windows.Forms.Button()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.txtFilter = New System.Windows.Forms.TextBox()
        Me.lbFilter = New System.Windows.Forms.Label()
        Me.picFilter = New System.Windows.Forms.PictureBox()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.dgStamm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.picFilter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.SystemColors.Window
        Me.TableLayoutPanel1.ColumnCount = 6
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 115.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 173.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 154.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 154.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lbUeberschrift, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.dgStamm, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.FlowLayoutPanel1, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel3, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.txtFilter, 4, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lbFilter, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.picFilter, 5, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 6
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 18.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 37.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1232, 425)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.AccentColor
        Me.TableLayoutPanel1.SetColumnSpan(Me.Panel1, 6)
        Me.Panel1.Location = New System.Drawing.Point(3, 43)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1226, 3)
        Me.Panel1.TabIndex = 22
        '
        'lbUeberschrift
        '
        Me.lbUeberschrift.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.lbUeberschrift, 3)
        Me.lbUeberschrift.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbUeberschrift.Location = New System.Drawing.Point(3, 8)
        Me.lbUeberschrift.Margin = New System.Windows.Forms.Padding(3, 8, 3, 0)
        Me.lbUeberschrift.Name = "lbUeberschrift"
        Me.lbUeberschrift.Size = New System.Drawing.Size(245, 22)
        Me.lbUeberschrift.TabIndex = 5
        Me.lbUeberschrift.Text = "Energiebuchhaltungs-Typen"
        '
        'dgStamm
        '
        Me.dgStamm.AllowUserToAddRows = False
        Me.dgStamm.AllowUserToDeleteRows = False
        Me.dgStamm.AllowUserToResizeRows = False
        DataGridViewCellStyle19.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
        DataGridViewCellStyle19.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle19.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle19.Theme = DefaultTheme5
        Me.dgStamm.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle19
        Me.dgStamm.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgStamm.BackgroundColor = System.Drawing.Color.White
        Me.dgStamm.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgStamm.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.dgStamm.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle20.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer))
        DataGridViewCellStyle20.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle20.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(32, Byte), Integer))
        DataGridViewCellStyle20.Padding = New System.Windows.Forms.Padding(0, 5, 0, 5)
        DataGridViewCellStyle20.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer))
        DataGridViewCellStyle20.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(32, Byte), Integer))
        DataGridViewCellStyle20.Theme = DefaultTheme5
        DataGridViewCellStyle20.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgStamm.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle20
        Me.dgStamm.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.TableLayoutPanel1.SetColumnSpan(Me.dgStamm, 6)
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle21.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle21.Font = New System.Drawing.Font("Arial", 9.0!)
        DataGridViewCellStyle21.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(32, Byte), Integer))
        DataGridViewCellStyle21.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle21.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle21.Theme = DefaultTheme5
        DataGridViewCellStyle21.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgStamm.DefaultCellStyle = DataGridViewCellStyle21
        Me.dgStamm.EnableHeadersVisualStyles = False
        Me.dgStamm.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.dgStamm.GridColor = System.Drawing.Color.White
        Me.dgStamm.Location = New System.Drawing.Point(6, 128)
        Me.dgStamm.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.dgStamm.MultiSelect = False
        Me.dgStamm.Name = "dgStamm"
        DataGridViewCellStyle22.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle22.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle22.Font = New System.Drawing.Font("Arial", 9.0!)
        DataGridViewCellStyle22.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(32, Byte), Integer))
        DataGridViewCellStyle22.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle22.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle22.Theme = DefaultTheme5
        DataGridViewCellStyle22.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgStamm.RowHeadersDefaultCellStyle = DataGridViewCellStyle22
        Me.dgStamm.RowHeadersVisible = False
        Me.dgStamm.RowHeadersWidth = 25
        Me.dgStamm.RowTemplate.Height = 24
        Me.dgStamm.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgStamm.ShowEditingIcon = False
        Me.dgStamm.Size = New System.Drawing.Size(1220, 260)
        Me.dgStamm.TabIndex = 3
        Me.dgStamm.Theme = DefaultTheme5
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.AccentColor
        Me.TableLayoutPanel1.SetColumnSpan(Me.Panel2, 6)
        Me.Panel2.Location = New System.Drawing.Point(3, 117)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1226, 3)
        Me.Panel2.TabIndex = 22
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel1.AutoScroll = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.FlowLayoutPanel1, 6)
        Me.FlowLayoutPanel1.Controls.Add(Me.lbAdr)
        Me.FlowLayoutPanel1.Controls.Add(Me.cbAdresse)
        Me.FlowLayoutPanel1.Controls.Add(Me.lbGruppeCB)
        Me.FlowLayoutPanel1.Controls.Add(Me.cbGruppe)
        Me.FlowLayoutPanel1.Controls.Add(Me.lbAdd)
        Me.FlowLayoutPanel1.Controls.Add(Me.tbAdd)
        Me.FlowLayoutPanel1.Controls.Add(Me.lbZweiterlabel)
        Me.FlowLayoutPanel1.Controls.Add(Me.tbZweiteTb)
        Me.FlowLayoutPanel1.Controls.Add(Me.lbAbk)
        Me.FlowLayoutPanel1.Controls.Add(Me.tbAbk)
        Me.FlowLayoutPanel1.Controls.Add(Me.lbTarif)
        Me.FlowLayoutPanel1.Controls.Add(Me.cbTarif)
        Me.FlowLayoutPanel1.Controls.Add(Me.lbJahr)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmbJahr)
        Me.FlowLayoutPanel1.Controls.Add(Me.lbFilterBereich)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmbBereichsFilter)
        Me.FlowLayoutPanel1.Controls.Add(Me.lbFilterBereichTarif)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmbBereichsFilterTarif)
        Me.FlowLayoutPanel1.Controls.Add(Me.chkGueltigeAnzeigen)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdAdd)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdPreisModellkopieren)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 50)
        Me.FlowLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(1232, 60)
        Me.FlowLayoutPanel1.TabIndex = 28
        '
        'lbAdr
        '
        Me.lbAdr.AutoSize = True
        Me.lbAdr.Location = New System.Drawing.Point(3, 7)
        Me.lbAdr.Margin = New System.Windows.Forms.Padding(3, 7, 3, 3)
        Me.lbAdr.Name = "lbAdr"
        Me.lbAdr.Size = New System.Drawing.Size(103, 13)
        Me.lbAdr.TabIndex = 30
        Me.lbAdr.Text = "Filtern nach Adresse"
        Me.lbAdr.Visible = False
        '
        'cbAdresse
        '
        Me.cbAdresse.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAdresse.DropDownWidth = 180
        Me.cbAdresse.FormattingEnabled = True
        Me.cbAdresse.Location = New System.Drawing.Point(112, 3)
        Me.cbAdresse.MaxDropDownItems = 16
        Me.cbAdresse.Name = "cbAdresse"
        Me.cbAdresse.Size = New System.Drawing.Size(121, 21)
        Me.cbAdresse.TabIndex = 31
        Me.cbAdresse.Visible = False
        '
        'lbGruppeCB
        '
        Me.lbGruppeCB.AutoSize = True
        Me.lbGruppeCB.Location = New System.Drawing.Point(239, 7)
        Me.lbGruppeCB.Margin = New System.Windows.Forms.Padding(3, 7, 3, 0)
        Me.lbGruppeCB.Name = "lbGruppeCB"
        Me.lbGruppeCB.Size = New System.Drawing.Size(42, 13)
        Me.lbGruppeCB.TabIndex = 28
        Me.lbGruppeCB.Text = "Gruppe"
        '
        'cbGruppe
        '
        Me.cbGruppe.DropDownWidth = 180
        Me.cbGruppe.FormattingEnabled = True
        Me.cbGruppe.Location = New System.Drawing.Point(287, 3)
        Me.cbGruppe.MaxDropDownItems = 16
        Me.cbGruppe.Name = "cbGruppe"
        Me.cbGruppe.Size = New System.Drawing.Size(121, 21)
        Me.cbGruppe.TabIndex = 29
        '
        'lbAdd
        '
        Me.lbAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbAdd.AutoSize = True
        Me.lbAdd.Location = New System.Drawing.Point(414, 7)
        Me.lbAdd.Margin = New System.Windows.Forms.Padding(3, 7, 3, 0)
        Me.lbAdd.Name = "lbAdd"
        Me.lbAdd.Size = New System.Drawing.Size(42, 13)
        Me.lbAdd.TabIndex = 25
        Me.lbAdd.Text = "Gruppe"
        '
        'tbAdd
        '
        Me.tbAdd.Location = New System.Drawing.Point(462, 3)
        Me.tbAdd.Name = "tbAdd"
        Me.tbAdd.Size = New System.Drawing.Size(167, 20)
        Me.tbAdd.TabIndex = 24
        '
        'lbZweiterlabel
        '
        Me.lbZweiterlabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbZweiterlabel.AutoSize = True
        Me.lbZweiterlabel.Location = New System.Drawing.Point(635, 7)
        Me.lbZweiterlabel.Margin = New System.Windows.Forms.Padding(3, 7, 3, 0)
        Me.lbZweiterlabel.Name = "lbZweiterlabel"
        Me.lbZweiterlabel.Size = New System.Drawing.Size(27, 13)
        Me.lbZweiterlabel.TabIndex = 26
        Me.lbZweiterlabel.Text = "Jahr"
        Me.lbZweiterlabel.Visible = False
        '
        'tbZweiteTb
        '
        Me.tbZweiteTb.Location = New System.Drawing.Point(668, 3)
        Me.tbZweiteTb.Name = "tbZweiteTb"
        Me.tbZweiteTb.Size = New System.Drawing.Size(108, 20)
        Me.tbZweiteTb.TabIndex = 27
        Me.tbZweiteTb.Visible = False
        '
        'lbAbk
        '
        Me.lbAbk.AutoSize = True
        Me.lbAbk.Location = New System.Drawing.Point(782, 7)
        Me.lbAbk.Margin = New System.Windows.Forms.Padding(3, 7, 3, 0)
        Me.lbAbk.Name = "lbAbk"
        Me.lbAbk.Size = New System.Drawing.Size(58, 13)
        Me.lbAbk.TabIndex = 32
        Me.lbAbk.Text = "Abkürzung"
        '
        'tbAbk
        '
        Me.tbAbk.Location = New System.Drawing.Point(846, 3)
        Me.tbAbk.Name = "tbAbk"
        Me.tbAbk.Size = New System.Drawing.Size(100, 20)
        Me.tbAbk.TabIndex = 33
        '
        'lbTarif
        '
        Me.lbTarif.AutoSize = True
        Me.lbTarif.Location = New System.Drawing.Point(952, 7)
        Me.lbTarif.Margin = New System.Windows.Forms.Padding(3, 7, 3, 0)
        Me.lbTarif.Name = "lbTarif"
        Me.lbTarif.Size = New System.Drawing.Size(28, 13)
        Me.lbTarif.TabIndex = 34
        Me.lbTarif.Text = "Tarif"
        Me.lbTarif.Visible = False
        '
        'cbTarif
        '
        Me.cbTarif.FormattingEnabled = True
        Me.cbTarif.Location = New System.Drawing.Point(986, 3)
        Me.cbTarif.Name = "cbTarif"
        Me.cbTarif.Size = New System.Drawing.Size(121, 21)
        Me.cbTarif.TabIndex = 35
        Me.cbTarif.Visible = False
        '
        'lbJahr
        '
        Me.lbJahr.AutoSize = True
        Me.lbJahr.Location = New System.Drawing.Point(1113, 7)
        Me.lbJahr.Margin = New System.Windows.Forms.Padding(3, 7, 3, 0)
        Me.lbJahr.Name = "lbJahr"
        Me.lbJahr.Size = New System.Drawing.Size(57, 13)
        Me.lbJahr.TabIndex = 38
        Me.lbJahr.Text = "Jahresfilter"
        Me.lbJahr.Visible = False
        '
        'cmbJahr
        '
        Me.cmbJahr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbJahr.FormattingEnabled = True
        Me.cmbJahr.Location = New System.Drawing.Point(3, 30)
        Me.cmbJahr.Name = "cmbJahr"
        Me.cmbJahr.Size = New System.Drawing.Size(101, 21)
        Me.cmbJahr.TabIndex = 37
        Me.cmbJahr.Visible = False
        '
        'lbFilterBereich
        '
        Me.lbFilterBereich.AutoSize = True
        Me.lbFilterBereich.Location = New System.Drawing.Point(110, 34)
        Me.lbFilterBereich.Margin = New System.Windows.Forms.Padding(3, 7, 3, 0)
        Me.lbFilterBereich.Name = "lbFilterBereich"
        Me.lbFilterBereich.Size = New System.Drawing.Size(43, 13)
        Me.lbFilterBereich.TabIndex = 41
        Me.lbFilterBereich.Text = "Bereich"
        Me.lbFilterBereich.Visible = False
        '
        'cmbBereichsFilter
        '
        Me.cmbBereichsFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBereichsFilter.FormattingEnabled = True
        Me.cmbBereichsFilter.Location = New System.Drawing.Point(159, 30)
        Me.cmbBereichsFilter.Name = "cmbBereichsFilter"
        Me.cmbBereichsFilter.Size = New System.Drawing.Size(216, 21)
        Me.cmbBereichsFilter.TabIndex = 40
        Me.cmbBereichsFilter.Visible = False
        '
        'lbFilterBereichTarif
        '
        Me.lbFilterBereichTarif.AutoSize = True
        Me.lbFilterBereichTarif.Location = New System.Drawing.Point(381, 34)
        Me.lbFilterBereichTarif.Margin = New System.Windows.Forms.Padding(3, 7, 3, 0)
        Me.lbFilterBereichTarif.Name = "lbFilterBereichTarif"
        Me.lbFilterBereichTarif.Size = New System.Drawing.Size(61, 13)
        Me.lbFilterBereichTarif.TabIndex = 42
        Me.lbFilterBereichTarif.Text = "Berich Tarif"
        '
        'cmbBereichsFilterTarif
        '
        Me.cmbBereichsFilterTarif.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBereichsFilterTarif.FormattingEnabled = True
        Me.cmbBereichsFilterTarif.Location = New System.Drawing.Point(448, 30)
        Me.cmbBereichsFilterTarif.Name = "cmbBereichsFilterTarif"
        Me.cmbBereichsFilterTarif.Size = New System.Drawing.Size(188, 21)
        Me.cmbBereichsFilterTarif.TabIndex = 43
        '
        'chkGueltigeAnzeigen
        '
        Me.chkGueltigeAnzeigen.AutoSize = True
        Me.chkGueltigeAnzeigen.Location = New System.Drawing.Point(642, 34)
        Me.chkGueltigeAnzeigen.Margin = New System.Windows.Forms.Padding(3, 7, 3, 3)
        Me.chkGueltigeAnzeigen.Name = "chkGueltigeAnzeigen"
        Me.chkGueltigeAnzeigen.Size = New System.Drawing.Size(170, 17)
        Me.chkGueltigeAnzeigen.TabIndex = 36
        Me.chkGueltigeAnzeigen.Text = "Aktuell gültige Preise anzeigen"
        Me.chkGueltigeAnzeigen.UseVisualStyleBackColor = True
        Me.chkGueltigeAnzeigen.Visible = False
        '
        'cmdAdd
        '
        Me.cmdAdd.Location = New System.Drawing.Point(818, 30)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(75, 22)
        Me.cmdAdd.TabIndex = 23
        Me.cmdAdd.Text = "hinzufügen"
        Me.cmdAdd.UseVisualStyleBackColor = True
        '
        'cmdPreisModellkopieren
        '
        Me.cmdPreisModellkopieren.Location = New System.Drawing.Point(899, 30)
        Me.cmdPreisModellkopieren.Name = "cmdPreisModellkopieren"
        Me.cmdPreisModellkopieren.Size = New System.Drawing.Size(135, 23)
        Me.cmdPreisModellkopieren.TabIndex = 39
        Me.cmdPreisModellkopieren.Text = "Preismodell kopieren"
        Me.cmdPreisModellkopieren.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.Panel3, 6)
        Me.Panel3.Controls.Add(Me.cmdClose)
        Me.Panel3.Controls.Add(Me.cmdSave)
        Me.Panel3.Location = New System.Drawing.Point(3, 391)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(1226, 31)
        Me.Panel3.TabIndex = 29
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.Image = CType(resources.GetObject("cmdClose.Image"), System.Drawing.Image)
        Me.cmdClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdClose.Location = New System.Drawing.Point(1081, 3)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(142, 23)
        Me.cmdClose.TabIndex = 1
        Me.cmdClose.Text = "Änderungen verwerfen"
        Me.cmdClose.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSave.Image = CType(resources.GetObject("cmdSave.Image"), System.Drawing.Image)
        Me.cmdSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSave.Location = New System.Drawing.Point(919, 3)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(156, 23)
        Me.cmdSave.TabIndex = 0
        Me.cmdSave.Text = "Änderungen Speichern"
        Me.cmdSave.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'txtFilter
        '
        Me.txtFilter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFilter.ForeColor = System.Drawing.Color.Gray
        Me.txtFilter.Location = New System.Drawing.Point(1052, 3)
        Me.txtFilter.MaxLength = 100
        Me.txtFilter.Name = "txtFilter"
        Me.txtFilter.Size = New System.Drawing.Size(148, 22)
        Me.txtFilter.TabIndex = 60
        '
        'lbFilter
        '
        Me.lbFilter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbFilter.AutoSize = True
        Me.lbFilter.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFilter.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lbFilter.Location = New System.Drawing.Point(1000, 7)
        Me.lbFilter.Margin = New System.Windows.Forms.Padding(3, 7, 3, 0)
        Me.lbFilter.Name = "lbFilter"
        Me.lbFilter.Size = New System.Drawing.Size(46, 15)
        Me.lbFilter.TabIndex = 61
        Me.lbFilter.Text = "lbFilter"
        '
        'picFilter
        '
        Me.picFilter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picFilter.BackColor = System.Drawing.Color.WhiteSmoke
        Me.picFilter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picFilter.Image = CType(resources.GetObject("picFilter.Image"), System.Drawing.Image)
        Me.picFilter.Location = New System.Drawing.Point(1207, 3)
        Me.picFilter.Name = "picFilter"
        Me.picFilter.Size = New System.Drawing.Size(22, 22)
        Me.picFilter.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picFilter.TabIndex = 62
        Me.picFilter.TabStop = False
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "typ_ID"
        Me.DataGridViewTextBoxColumn1.HeaderText = "ID"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.Visible = False
        Me.DataGridViewTextBoxColumn1.Width = 40
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "cnt"
        Me.DataGridViewTextBoxColumn2.HeaderText = "cnt"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.Visible = False
        '
        'ucStammdaten
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "ucStammdaten"
        Me.Size = New System.Drawing.Size(1232, 425)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.dgStamm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        CType(Me.picFilter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
