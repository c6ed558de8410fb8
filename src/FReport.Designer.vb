Partial Class FReport
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FReport))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbgruppe = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cbEinheit = New System.Windows.Forms.ComboBox()
        Me.cms = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SuchenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripTextBox1 = New System.Windows.Forms.ToolStripTextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Error1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.chkVordergrund = New System.Windows.Forms.CheckBox()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.chkSumme = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.cmdEmission = New System.Windows.Forms.Button()
        Me.cmdReportZaehler = New System.Windows.Forms.Button()
        Me.cmdImport = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmdErstellen = New System.Windows.Forms.Button()
        Me.cmdImportHgtMonat = New System.Windows.Forms.Button()
        Me.cmdImportHGTJahreswerte = New System.Windows.Forms.Button()
        Me.cmdImportEnergietraeger = New System.Windows.Forms.Button()
        Me.cmdDeleteAltdatenEnergietraeger = New System.Windows.Forms.Button()
        Me.cmdGebEKZ = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cbEmission = New System.Windows.Forms.ComboBox()
        Me.tbZaehler = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cmdZaehler = New System.Windows.Forms.Button()
        Me.lbZaehler = New System.Windows.Forms.Label()
        Me.lbEbbID = New System.Windows.Forms.Label()
        Me.cmdEBBID = New System.Windows.Forms.Button()
        Me.tbEBBID = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cmdAbgleich = New System.Windows.Forms.Button()
        Me.cmdBezugsgroessen = New System.Windows.Forms.Button()
        Me.tbStartjahr = New System.Windows.Forms.NumericUpDown()
        Me.tbendjahr = New System.Windows.Forms.NumericUpDown()
        Me.tbhgtbasis = New System.Windows.Forms.NumericUpDown()
        Me.cmdNachfolgezaehler = New System.Windows.Forms.Button()
        Me.cmdReportZaehlpunkte = New System.Windows.Forms.Button()
        Me.cmdVerrechnungsreports = New System.Windows.Forms.Button()
        Me.cmsZusatz = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ImportHGTPVAToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TextBox27 = New System.Windows.Forms.TextBox()
        Me.btnAuswertungAlleZaehlerAlleJahreProEBB = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.cmdZaehlerbericht = New System.Windows.Forms.Button()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.FlowLayoutPanel3 = New System.Windows.Forms.FlowLayoutPanel()
        Me.cmdReportZaehlerJahreNachRechts = New System.Windows.Forms.Button()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.cmdRSEBericht = New System.Windows.Forms.Button()
        Me.TextBox20 = New System.Windows.Forms.TextBox()
        Me.cmdExcelStromKostenVergleich = New System.Windows.Forms.Button()
        Me.TextBox21 = New System.Windows.Forms.TextBox()
        Me.cmdReportEBBBez = New System.Windows.Forms.Button()
        Me.TableLayoutPanel7 = New System.Windows.Forms.TableLayoutPanel()
        Me.TextBox23 = New System.Windows.Forms.TextBox()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.tbEbb = New System.Windows.Forms.TextBox()
        Me.cmdButtonMehrfachzaehler = New System.Windows.Forms.Button()
        Me.TextBox22 = New System.Windows.Forms.TextBox()
        Me.TextBox25 = New System.Windows.Forms.TextBox()
        Me.TextBox26 = New System.Windows.Forms.TextBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.TextBox24 = New System.Windows.Forms.TextBox()
        Me.TextBox10 = New System.Windows.Forms.TextBox()
        Me.TextBox9 = New System.Windows.Forms.TextBox()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.TextBox7 = New System.Windows.Forms.TextBox()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.cmdReport = New System.Windows.Forms.Button()
        Me.cmdVerbrauchMonatmitLeistung = New System.Windows.Forms.Button()
        Me.cmdReportTypen = New System.Windows.Forms.Button()
        Me.cmdEnergietraegerDetail = New System.Windows.Forms.Button()
        Me.cmdReportAlleBereiche = New System.Windows.Forms.Button()
        Me.cmdReportArtikelSummeDetail = New System.Windows.Forms.Button()
        Me.cmdEnergietraegerDetailGruppe = New System.Windows.Forms.Button()
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.cmdReportEnergietraegerStatistik = New System.Windows.Forms.Button()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.TextBox14 = New System.Windows.Forms.TextBox()
        Me.TextBox13 = New System.Windows.Forms.TextBox()
        Me.TextBox12 = New System.Windows.Forms.TextBox()
        Me.TextBox11 = New System.Windows.Forms.TextBox()
        Me.cmdUeberpruefungsreport = New System.Windows.Forms.Button()
        Me.cmdReportGebaudepool = New System.Windows.Forms.Button()
        Me.cmdKnotenReport = New System.Windows.Forms.Button()
        Me.cmdReportEBB = New System.Windows.Forms.Button()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel6 = New System.Windows.Forms.TableLayoutPanel()
        Me.TextBox19 = New System.Windows.Forms.TextBox()
        Me.TextBox18 = New System.Windows.Forms.TextBox()
        Me.TextBox17 = New System.Windows.Forms.TextBox()
        Me.TextBox16 = New System.Windows.Forms.TextBox()
        Me.TextBox15 = New System.Windows.Forms.TextBox()
        Me.TabDiv = New System.Windows.Forms.TabPage()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel8 = New System.Windows.Forms.TableLayoutPanel()
        Me.TextBox31 = New System.Windows.Forms.TextBox()
        Me.cmdJahresvergleich = New System.Windows.Forms.Button()
        Me.cmdJahresvergleichDataQuality = New System.Windows.Forms.Button()
        Me.TableLayoutPanel9 = New System.Windows.Forms.TableLayoutPanel()
        Me.TextBox28 = New System.Windows.Forms.TextBox()
        Me.cbFunktionenDataQuality = New System.Windows.Forms.ComboBox()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cms.SuspendLayout()
        CType(Me.Error1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbStartjahr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbendjahr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbhgtbasis, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsZusatz.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.FlowLayoutPanel3.SuspendLayout()
        Me.TableLayoutPanel7.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.FlowLayoutPanel2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TableLayoutPanel6.SuspendLayout()
        Me.TabDiv.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.TableLayoutPanel8.SuspendLayout()
        Me.TableLayoutPanel9.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(23, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(303, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Energiemanagement Berichtsfenster"
        '
        'cbgruppe
        '
        Me.cbgruppe.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbgruppe.FormattingEnabled = True
        Me.cbgruppe.Location = New System.Drawing.Point(89, 47)
        Me.cbgruppe.Name = "cbgruppe"
        Me.cbgruppe.Size = New System.Drawing.Size(121, 21)
        Me.cbgruppe.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(24, 50)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(42, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Gruppe"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(24, 78)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(39, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Einheit"
        '
        'cbEinheit
        '
        Me.cbEinheit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbEinheit.FormattingEnabled = True
        Me.cbEinheit.Location = New System.Drawing.Point(89, 75)
        Me.cbEinheit.Name = "cbEinheit"
        Me.cbEinheit.Size = New System.Drawing.Size(121, 21)
        Me.cbEinheit.TabIndex = 1
        '
        'cms
        '
        Me.cms.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cms.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SuchenToolStripMenuItem, Me.ToolStripTextBox1})
        Me.cms.Name = "cms"
        Me.cms.Size = New System.Drawing.Size(161, 51)
        '
        'SuchenToolStripMenuItem
        '
        Me.SuchenToolStripMenuItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuchenToolStripMenuItem.Name = "SuchenToolStripMenuItem"
        Me.SuchenToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.SuchenToolStripMenuItem.Text = "Suchen"
        '
        'ToolStripTextBox1
        '
        Me.ToolStripTextBox1.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ToolStripTextBox1.Name = "ToolStripTextBox1"
        Me.ToolStripTextBox1.Size = New System.Drawing.Size(100, 23)
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(254, 49)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(52, 13)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "Start Jahr"
        '
        'Error1
        '
        Me.Error1.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.Error1.ContainerControl = Me
        '
        'chkVordergrund
        '
        Me.chkVordergrund.AutoSize = True
        Me.chkVordergrund.Location = New System.Drawing.Point(431, 44)
        Me.chkVordergrund.Name = "chkVordergrund"
        Me.chkVordergrund.Size = New System.Drawing.Size(127, 17)
        Me.chkVordergrund.TabIndex = 17
        Me.chkVordergrund.Text = "immer im Vordergrund"
        Me.chkVordergrund.UseVisualStyleBackColor = True
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.Location = New System.Drawing.Point(668, 785)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(75, 23)
        Me.cmdClose.TabIndex = 6
        Me.cmdClose.Text = "Schließen"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'chkSumme
        '
        Me.chkSumme.AutoSize = True
        Me.chkSumme.Location = New System.Drawing.Point(431, 64)
        Me.chkSumme.Name = "chkSumme"
        Me.chkSumme.Size = New System.Drawing.Size(92, 17)
        Me.chkSumme.TabIndex = 20
        Me.chkSumme.Text = "Summe bilden"
        Me.chkSumme.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel1.Location = New System.Drawing.Point(13, 776)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(731, 3)
        Me.Panel1.TabIndex = 21
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.AccentColor
        Me.Panel2.Location = New System.Drawing.Point(12, 27)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(731, 3)
        Me.Panel2.TabIndex = 21
        '
        'cmdEmission
        '
        Me.cmdEmission.Location = New System.Drawing.Point(4, 176)
        Me.cmdEmission.Name = "cmdEmission"
        Me.cmdEmission.Size = New System.Drawing.Size(119, 23)
        Me.cmdEmission.TabIndex = 22
        Me.cmdEmission.Text = "Emission"
        Me.cmdEmission.UseVisualStyleBackColor = True
        '
        'cmdReportZaehler
        '
        Me.cmdReportZaehler.Location = New System.Drawing.Point(3, 3)
        Me.cmdReportZaehler.Name = "cmdReportZaehler"
        Me.cmdReportZaehler.Size = New System.Drawing.Size(100, 23)
        Me.cmdReportZaehler.TabIndex = 23
        Me.cmdReportZaehler.Text = "Report Zähler"
        Me.cmdReportZaehler.UseVisualStyleBackColor = True
        '
        'cmdImport
        '
        Me.cmdImport.Location = New System.Drawing.Point(11, 6)
        Me.cmdImport.Name = "cmdImport"
        Me.cmdImport.Size = New System.Drawing.Size(98, 23)
        Me.cmdImport.TabIndex = 24
        Me.cmdImport.Text = "Import Altdaten"
        Me.cmdImport.UseVisualStyleBackColor = True
        Me.cmdImport.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(257, 73)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(49, 13)
        Me.Label5.TabIndex = 26
        Me.Label5.Text = "End Jahr"
        '
        'cmdErstellen
        '
        Me.cmdErstellen.Location = New System.Drawing.Point(11, 35)
        Me.cmdErstellen.Name = "cmdErstellen"
        Me.cmdErstellen.Size = New System.Drawing.Size(98, 23)
        Me.cmdErstellen.TabIndex = 28
        Me.cmdErstellen.Text = "Artikel Tarife erstellen"
        Me.cmdErstellen.UseVisualStyleBackColor = True
        Me.cmdErstellen.Visible = False
        '
        'cmdImportHgtMonat
        '
        Me.cmdImportHgtMonat.Location = New System.Drawing.Point(4, 86)
        Me.cmdImportHgtMonat.Name = "cmdImportHgtMonat"
        Me.cmdImportHgtMonat.Size = New System.Drawing.Size(146, 23)
        Me.cmdImportHgtMonat.TabIndex = 30
        Me.cmdImportHgtMonat.Text = "Import HGT Monatswerte"
        Me.cmdImportHgtMonat.UseVisualStyleBackColor = True
        '
        'cmdImportHGTJahreswerte
        '
        Me.cmdImportHGTJahreswerte.Location = New System.Drawing.Point(4, 45)
        Me.cmdImportHGTJahreswerte.Name = "cmdImportHGTJahreswerte"
        Me.cmdImportHGTJahreswerte.Size = New System.Drawing.Size(146, 23)
        Me.cmdImportHGTJahreswerte.TabIndex = 31
        Me.cmdImportHGTJahreswerte.Text = "Import HGT Jahreswerte"
        Me.cmdImportHGTJahreswerte.UseVisualStyleBackColor = True
        '
        'cmdImportEnergietraeger
        '
        Me.cmdImportEnergietraeger.Location = New System.Drawing.Point(11, 93)
        Me.cmdImportEnergietraeger.Name = "cmdImportEnergietraeger"
        Me.cmdImportEnergietraeger.Size = New System.Drawing.Size(101, 24)
        Me.cmdImportEnergietraeger.TabIndex = 32
        Me.cmdImportEnergietraeger.Text = "Import Altdaten (energieträger)"
        Me.cmdImportEnergietraeger.UseVisualStyleBackColor = True
        Me.cmdImportEnergietraeger.Visible = False
        '
        'cmdDeleteAltdatenEnergietraeger
        '
        Me.cmdDeleteAltdatenEnergietraeger.Location = New System.Drawing.Point(11, 123)
        Me.cmdDeleteAltdatenEnergietraeger.Name = "cmdDeleteAltdatenEnergietraeger"
        Me.cmdDeleteAltdatenEnergietraeger.Size = New System.Drawing.Size(109, 24)
        Me.cmdDeleteAltdatenEnergietraeger.TabIndex = 33
        Me.cmdDeleteAltdatenEnergietraeger.Text = "Löschen Altdaten (energieträger)"
        Me.cmdDeleteAltdatenEnergietraeger.UseVisualStyleBackColor = True
        Me.cmdDeleteAltdatenEnergietraeger.Visible = False
        '
        'cmdGebEKZ
        '
        Me.cmdGebEKZ.Location = New System.Drawing.Point(11, 64)
        Me.cmdGebEKZ.Name = "cmdGebEKZ"
        Me.cmdGebEKZ.Size = New System.Drawing.Size(96, 23)
        Me.cmdGebEKZ.TabIndex = 34
        Me.cmdGebEKZ.Text = "report ekz gebäudearten"
        Me.cmdGebEKZ.UseVisualStyleBackColor = True
        Me.cmdGebEKZ.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(231, 99)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(75, 13)
        Me.Label6.TabIndex = 36
        Me.Label6.Text = "HGT-Basisjahr"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(24, 106)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(48, 13)
        Me.Label7.TabIndex = 36
        Me.Label7.Text = "Emission"
        '
        'cbEmission
        '
        Me.cbEmission.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbEmission.FormattingEnabled = True
        Me.cbEmission.Location = New System.Drawing.Point(89, 102)
        Me.cbEmission.Name = "cbEmission"
        Me.cbEmission.Size = New System.Drawing.Size(121, 21)
        Me.cbEmission.TabIndex = 2
        '
        'tbZaehler
        '
        Me.tbZaehler.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbZaehler.Location = New System.Drawing.Point(75, 4)
        Me.tbZaehler.Margin = New System.Windows.Forms.Padding(3, 4, 3, 3)
        Me.tbZaehler.Name = "tbZaehler"
        Me.tbZaehler.Size = New System.Drawing.Size(84, 20)
        Me.tbZaehler.TabIndex = 0
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(3, 7)
        Me.Label8.Margin = New System.Windows.Forms.Padding(3, 7, 3, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(49, 13)
        Me.Label8.TabIndex = 42
        Me.Label8.Text = "Zählernr."
        '
        'cmdZaehler
        '
        Me.cmdZaehler.Image = My.Resources.Resources.search
        Me.cmdZaehler.Location = New System.Drawing.Point(165, 3)
        Me.cmdZaehler.Name = "cmdZaehler"
        Me.cmdZaehler.Size = New System.Drawing.Size(43, 23)
        Me.cmdZaehler.TabIndex = 1
        Me.cmdZaehler.UseVisualStyleBackColor = True
        '
        'lbZaehler
        '
        Me.lbZaehler.AutoSize = True
        Me.TableLayoutPanel5.SetColumnSpan(Me.lbZaehler, 3)
        Me.lbZaehler.Location = New System.Drawing.Point(3, 33)
        Me.lbZaehler.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.lbZaehler.Name = "lbZaehler"
        Me.lbZaehler.Size = New System.Drawing.Size(51, 13)
        Me.lbZaehler.TabIndex = 44
        Me.lbZaehler.Text = "lbZaehler"
        '
        'lbEbbID
        '
        Me.lbEbbID.AutoSize = True
        Me.TableLayoutPanel4.SetColumnSpan(Me.lbEbbID, 3)
        Me.lbEbbID.Location = New System.Drawing.Point(3, 34)
        Me.lbEbbID.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lbEbbID.Name = "lbEbbID"
        Me.lbEbbID.Size = New System.Drawing.Size(47, 13)
        Me.lbEbbID.TabIndex = 3
        Me.lbEbbID.Text = "lbEBBID"
        '
        'cmdEBBID
        '
        Me.cmdEBBID.Image = My.Resources.Resources.search
        Me.cmdEBBID.Location = New System.Drawing.Point(165, 3)
        Me.cmdEBBID.Name = "cmdEBBID"
        Me.cmdEBBID.Size = New System.Drawing.Size(43, 22)
        Me.cmdEBBID.TabIndex = 1
        Me.cmdEBBID.UseVisualStyleBackColor = True
        '
        'tbEBBID
        '
        Me.tbEBBID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbEBBID.Location = New System.Drawing.Point(75, 4)
        Me.tbEBBID.Margin = New System.Windows.Forms.Padding(3, 4, 3, 3)
        Me.tbEBBID.Name = "tbEBBID"
        Me.tbEBBID.Size = New System.Drawing.Size(84, 20)
        Me.tbEBBID.TabIndex = 0
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(3, 7)
        Me.Label9.Margin = New System.Windows.Forms.Padding(3, 7, 3, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(42, 13)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "EBB-ID"
        '
        'cmdAbgleich
        '
        Me.cmdAbgleich.Location = New System.Drawing.Point(4, 168)
        Me.cmdAbgleich.Name = "cmdAbgleich"
        Me.cmdAbgleich.Size = New System.Drawing.Size(146, 23)
        Me.cmdAbgleich.TabIndex = 49
        Me.cmdAbgleich.Text = "Abgleich mit Liegenschaft"
        Me.cmdAbgleich.UseVisualStyleBackColor = True
        '
        'cmdBezugsgroessen
        '
        Me.cmdBezugsgroessen.Location = New System.Drawing.Point(4, 127)
        Me.cmdBezugsgroessen.Name = "cmdBezugsgroessen"
        Me.cmdBezugsgroessen.Size = New System.Drawing.Size(146, 23)
        Me.cmdBezugsgroessen.TabIndex = 50
        Me.cmdBezugsgroessen.Text = "Doppelte Bezugsgrößen"
        Me.cmdBezugsgroessen.UseVisualStyleBackColor = True
        '
        'tbStartjahr
        '
        Me.tbStartjahr.Location = New System.Drawing.Point(312, 44)
        Me.tbStartjahr.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.tbStartjahr.Minimum = New Decimal(New Integer() {1994, 0, 0, 0})
        Me.tbStartjahr.Name = "tbStartjahr"
        Me.tbStartjahr.Size = New System.Drawing.Size(54, 20)
        Me.tbStartjahr.TabIndex = 51
        Me.tbStartjahr.Value = New Decimal(New Integer() {1994, 0, 0, 0})
        '
        'tbendjahr
        '
        Me.tbendjahr.Location = New System.Drawing.Point(312, 70)
        Me.tbendjahr.Maximum = New Decimal(New Integer() {2025, 0, 0, 0})
        Me.tbendjahr.Minimum = New Decimal(New Integer() {1994, 0, 0, 0})
        Me.tbendjahr.Name = "tbendjahr"
        Me.tbendjahr.Size = New System.Drawing.Size(54, 20)
        Me.tbendjahr.TabIndex = 52
        Me.tbendjahr.Value = New Decimal(New Integer() {2006, 0, 0, 0})
        '
        'tbhgtbasis
        '
        Me.tbhgtbasis.Location = New System.Drawing.Point(312, 97)
        Me.tbhgtbasis.Maximum = New Decimal(New Integer() {2016, 0, 0, 0})
        Me.tbhgtbasis.Minimum = New Decimal(New Integer() {1994, 0, 0, 0})
        Me.tbhgtbasis.Name = "tbhgtbasis"
        Me.tbhgtbasis.Size = New System.Drawing.Size(54, 20)
        Me.tbhgtbasis.TabIndex = 53
        Me.tbhgtbasis.Value = New Decimal(New Integer() {1994, 0, 0, 0})
        '
        'cmdNachfolgezaehler
        '
        Me.cmdNachfolgezaehler.Location = New System.Drawing.Point(4, 4)
        Me.cmdNachfolgezaehler.Name = "cmdNachfolgezaehler"
        Me.cmdNachfolgezaehler.Size = New System.Drawing.Size(146, 23)
        Me.cmdNachfolgezaehler.TabIndex = 54
        Me.cmdNachfolgezaehler.Text = "Zählersortierung"
        Me.cmdNachfolgezaehler.UseVisualStyleBackColor = True
        '
        'cmdReportZaehlpunkte
        '
        Me.cmdReportZaehlpunkte.Location = New System.Drawing.Point(4, 131)
        Me.cmdReportZaehlpunkte.Name = "cmdReportZaehlpunkte"
        Me.cmdReportZaehlpunkte.Size = New System.Drawing.Size(149, 23)
        Me.cmdReportZaehlpunkte.TabIndex = 25
        Me.cmdReportZaehlpunkte.Text = "Zählpunkte - Lieferant"
        Me.ToolTip1.SetToolTip(Me.cmdReportZaehlpunkte, "Bericht(Excel) über alle ausgewählten EBBs --> keine Auswahl über alle EBBs" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Zählpunkte und deren Versorger dazu" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Weitere Anzeige EBB-Typen,EBB,Zä" &
        "hlnernr. und Zählername,Netzebene,Netzverlustebene")
        Me.cmdReportZaehlpunkte.UseVisualStyleBackColor = True
        '
        'cmdVerrechnungsreports
        '
        Me.cmdVerrechnungsreports.Location = New System.Drawing.Point(4, 85)
        Me.cmdVerrechnungsreports.Name = "cmdVerrechnungsreports"
        Me.cmdVerrechnungsreports.Size = New System.Drawing.Size(149, 23)
        Me.cmdVerrechnungsreports.TabIndex = 24
        Me.cmdVerrechnungsreports.Text = "Verrechnungsdatenreport"
        Me.cmdVerrechnungsreports.UseVisualStyleBackColor = True
        '
        'cmsZusatz
        '
        Me.cmsZusatz.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmsZusatz.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ImportHGTPVAToolStripMenuItem})
        Me.cmsZusatz.Name = "cmsZusatz"
        Me.cmsZusatz.Size = New System.Drawing.Size(169, 26)
        '
        'ImportHGTPVAToolStripMenuItem
        '
        Me.ImportHGTPVAToolStripMenuItem.Name = "ImportHGTPVAToolStripMenuItem"
        Me.ImportHGTPVAToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.ImportHGTPVAToolStripMenuItem.Text = "Import HGT (PVA)"
        '
        'ToolTip1
        '
        Me.ToolTip1.AutomaticDelay = 100
        Me.ToolTip1.AutoPopDelay = 10000
        Me.ToolTip1.InitialDelay = 100
        Me.ToolTip1.ReshowDelay = 20
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabDiv)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Location = New System.Drawing.Point(12, 142)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(731, 628)
        Me.TabControl1.TabIndex = 59
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.TableLayoutPanel1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(723, 602)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Standardreports"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 157.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.TextBox27, 1, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.btnAuswertungAlleZaehlerAlleJahreProEBB, 0, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.Button3, 0, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdZaehlerbericht, 0, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBox4, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.FlowLayoutPanel3, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBox3, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBox2, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdEmission, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdReportZaehlpunkte, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdVerrechnungsreports, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBox1, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdRSEBericht, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBox20, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdExcelStromKostenVergleich, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBox21, 1, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdReportEBBBez, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel7, 1, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdButtonMehrfachzaehler, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBox22, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBox25, 1, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBox26, 1, 9)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 11
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 44.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 44.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 43.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 39.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 69.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 89.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 52.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 38.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(717, 596)
        Me.TableLayoutPanel1.TabIndex = 56
        '
        'TextBox27
        '
        Me.TextBox27.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.InfoColor
        Me.TextBox27.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox27.Location = New System.Drawing.Point(162, 557)
        Me.TextBox27.Multiline = True
        Me.TextBox27.Name = "TextBox27"
        Me.TextBox27.Size = New System.Drawing.Size(551, 35)
        Me.TextBox27.TabIndex = 43
        Me.TextBox27.Text = "Excelreport: Auswahl: EBB, Knoten oder wenn keine Auswahl Report über den ges. Geb" &
    "äudepool" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Ausgabe der Zählerdaten ein" &
    "geschränkt auf die Jahresauswahl"
        '
        'btnAuswertungAlleZaehlerAlleJahreProEBB
        '
        Me.btnAuswertungAlleZaehlerAlleJahreProEBB.Location = New System.Drawing.Point(4, 557)
        Me.btnAuswertungAlleZaehlerAlleJahreProEBB.Name = "btnAuswertungAlleZaehlerAlleJahreProEBB"
        Me.btnAuswertungAlleZaehlerAlleJahreProEBB.Size = New System.Drawing.Size(119, 23)
        Me.btnAuswertungAlleZaehlerAlleJahreProEBB.TabIndex = 42
        Me.btnAuswertungAlleZaehlerAlleJahreProEBB.Text = "Zählerauswertung"
        Me.btnAuswertungAlleZaehlerAlleJahreProEBB.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(4, 518)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(119, 23)
        Me.Button3.TabIndex = 40
        Me.Button3.Text = "Zählermaßnahmen"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'cmdZaehlerbericht
        '
        Me.cmdZaehlerbericht.Location = New System.Drawing.Point(4, 465)
        Me.cmdZaehlerbericht.Name = "cmdZaehlerbericht"
        Me.cmdZaehlerbericht.Size = New System.Drawing.Size(137, 40)
        Me.cmdZaehlerbericht.TabIndex = 38
        Me.cmdZaehlerbericht.Text = """Schnelle Übesicht"" über alle EBBs"
        Me.cmdZaehlerbericht.UseVisualStyleBackColor = True
        '
        'TextBox4
        '
        Me.TextBox4.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.InfoColor
        Me.TextBox4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox4.Location = New System.Drawing.Point(162, 176)
        Me.TextBox4.Multiline = True
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(551, 38)
        Me.TextBox4.TabIndex = 29
        Me.TextBox4.Text = "Excelreport: Auswahl: keine Einschränkung" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Ausgabe: Energieträger m" &
    "it den Emissionen /kann Gruppiert werden (Combo Gruppe)"
        '
        'FlowLayoutPanel3
        '
        Me.FlowLayoutPanel3.Controls.Add(Me.cmdReportZaehler)
        Me.FlowLayoutPanel3.Controls.Add(Me.cmdReportZaehlerJahreNachRechts)
        Me.FlowLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel3.Location = New System.Drawing.Point(4, 4)
        Me.FlowLayoutPanel3.Name = "FlowLayoutPanel3"
        Me.FlowLayoutPanel3.Size = New System.Drawing.Size(151, 74)
        Me.FlowLayoutPanel3.TabIndex = 2
        '
        'cmdReportZaehlerJahreNachRechts
        '
        Me.cmdReportZaehlerJahreNachRechts.Location = New System.Drawing.Point(3, 32)
        Me.cmdReportZaehlerJahreNachRechts.Name = "cmdReportZaehlerJahreNachRechts"
        Me.cmdReportZaehlerJahreNachRechts.Size = New System.Drawing.Size(116, 42)
        Me.cmdReportZaehlerJahreNachRechts.TabIndex = 24
        Me.cmdReportZaehlerJahreNachRechts.Text = "Report Zähler " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Jahre nach rechts)"
        Me.cmdReportZaehlerJahreNachRechts.UseVisualStyleBackColor = True
        '
        'TextBox3
        '
        Me.TextBox3.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.InfoColor
        Me.TextBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox3.Location = New System.Drawing.Point(162, 131)
        Me.TextBox3.Multiline = True
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(551, 38)
        Me.TextBox3.TabIndex = 28
        Me.TextBox3.Text = "Excelreport: Auswahl: keine Einschränkung" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Ausgabe alle Zähler mit " &
    "den Zählpunkten,Versorgern, Netzinformation"
        '
        'TextBox2
        '
        Me.TextBox2.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.InfoColor
        Me.TextBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox2.Location = New System.Drawing.Point(162, 85)
        Me.TextBox2.Multiline = True
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(551, 39)
        Me.TextBox2.TabIndex = 27
        Me.TextBox2.Text = "Excelreport: Auswahl: EBB, Knoten oder wenn keine Auswahl Report über den ges. Geb" &
    "äudepool" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Ausgabe aller Verbrauchsdeta" &
    "ildaten"
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.InfoColor
        Me.TextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox1.Location = New System.Drawing.Point(162, 4)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(551, 74)
        Me.TextBox1.TabIndex = 26
        Me.TextBox1.Text = "Excelreport: Auswahl: EBB, Knoten oder wenn keine Auswahl Report über den ges. Geb" &
    "äudepool" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Ausgabe aller Daten Zählerd" &
    "aten mit den Verbrauchsdaten"
        '
        'cmdRSEBericht
        '
        Me.cmdRSEBericht.Location = New System.Drawing.Point(4, 221)
        Me.cmdRSEBericht.Name = "cmdRSEBericht"
        Me.cmdRSEBericht.Size = New System.Drawing.Size(119, 27)
        Me.cmdRSEBericht.TabIndex = 30
        Me.cmdRSEBericht.Text = "Ausgabe aller RSE"
        Me.cmdRSEBericht.UseVisualStyleBackColor = True
        '
        'TextBox20
        '
        Me.TextBox20.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.InfoColor
        Me.TextBox20.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox20.Location = New System.Drawing.Point(162, 221)
        Me.TextBox20.Multiline = True
        Me.TextBox20.Name = "TextBox20"
        Me.TextBox20.Size = New System.Drawing.Size(551, 37)
        Me.TextBox20.TabIndex = 31
        Me.TextBox20.Text = "Excelreport: Auswahl: EBB, Knoten oder wenn keine Auswahl Report über den ges. Geb" &
    "äudepool" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Ausgabe aller Rundsteuerempfä" &
    "nger mit den dazugehörigen Zählern, Versorger, EBB, EBB-Typ" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'cmdExcelStromKostenVergleich
        '
        Me.cmdExcelStromKostenVergleich.Location = New System.Drawing.Point(4, 305)
        Me.cmdExcelStromKostenVergleich.Name = "cmdExcelStromKostenVergleich"
        Me.cmdExcelStromKostenVergleich.Size = New System.Drawing.Size(149, 39)
        Me.cmdExcelStromKostenVergleich.TabIndex = 32
        Me.cmdExcelStromKostenVergleich.Text = "Stromverbrauchs- Kostenvergleich (Excel)"
        Me.cmdExcelStromKostenVergleich.UseVisualStyleBackColor = True
        '
        'TextBox21
        '
        Me.TextBox21.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.InfoColor
        Me.TextBox21.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox21.Location = New System.Drawing.Point(162, 305)
        Me.TextBox21.Multiline = True
        Me.TextBox21.Name = "TextBox21"
        Me.TextBox21.Size = New System.Drawing.Size(551, 63)
        Me.TextBox21.TabIndex = 33
        Me.TextBox21.Text = resources.GetString("TextBox21.Text")
        '
        'cmdReportEBBBez
        '
        Me.cmdReportEBBBez.Location = New System.Drawing.Point(4, 375)
        Me.cmdReportEBBBez.Name = "cmdReportEBBBez"
        Me.cmdReportEBBBez.Size = New System.Drawing.Size(119, 52)
        Me.cmdReportEBBBez.TabIndex = 34
        Me.cmdReportEBBBez.Text = "EBB-Auswertung Eingabe Bezeichnung"
        Me.cmdReportEBBBez.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel7
        '
        Me.TableLayoutPanel7.ColumnCount = 2
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 67.33212!))
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 32.66788!))
        Me.TableLayoutPanel7.Controls.Add(Me.TextBox23, 0, 1)
        Me.TableLayoutPanel7.Controls.Add(Me.FlowLayoutPanel1, 0, 0)
        Me.TableLayoutPanel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel7.Location = New System.Drawing.Point(162, 375)
        Me.TableLayoutPanel7.Name = "TableLayoutPanel7"
        Me.TableLayoutPanel7.RowCount = 2
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 31.0!))
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 14.0!))
        Me.TableLayoutPanel7.Size = New System.Drawing.Size(551, 83)
        Me.TableLayoutPanel7.TabIndex = 35
        '
        'TextBox23
        '
        Me.TextBox23.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox23.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.InfoColor
        Me.TableLayoutPanel7.SetColumnSpan(Me.TextBox23, 2)
        Me.TextBox23.Location = New System.Drawing.Point(3, 34)
        Me.TextBox23.Multiline = True
        Me.TextBox23.Name = "TextBox23"
        Me.TextBox23.Size = New System.Drawing.Size(545, 46)
        Me.TextBox23.TabIndex = 1
        Me.TextBox23.Text = "Eingabe EBB-Bezeichnung. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Es werden die Verbräuche,Kosten,Versorger,Zähler " &
    "ausgegeben zum eingestellten Jahr (""Start Jahr"")" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "mit <> kann man Werte auss" &
    "chließen"
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel1.Controls.Add(Me.Label10)
        Me.FlowLayoutPanel1.Controls.Add(Me.tbEbb)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.FlowLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(371, 31)
        Me.FlowLayoutPanel1.TabIndex = 2
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(3, 7)
        Me.Label10.Margin = New System.Windows.Forms.Padding(3, 7, 3, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(93, 13)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "EBB-Bezeichnung"
        '
        'tbEbb
        '
        Me.tbEbb.Location = New System.Drawing.Point(102, 3)
        Me.tbEbb.Name = "tbEbb"
        Me.tbEbb.Size = New System.Drawing.Size(150, 20)
        Me.tbEbb.TabIndex = 0
        '
        'cmdButtonMehrfachzaehler
        '
        Me.cmdButtonMehrfachzaehler.Location = New System.Drawing.Point(3, 264)
        Me.cmdButtonMehrfachzaehler.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdButtonMehrfachzaehler.Name = "cmdButtonMehrfachzaehler"
        Me.cmdButtonMehrfachzaehler.Size = New System.Drawing.Size(120, 34)
        Me.cmdButtonMehrfachzaehler.TabIndex = 36
        Me.cmdButtonMehrfachzaehler.Text = "Ausgabe aller Mehrfachzähler"
        Me.cmdButtonMehrfachzaehler.UseVisualStyleBackColor = True
        '
        'TextBox22
        '
        Me.TextBox22.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.InfoColor
        Me.TextBox22.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox22.Location = New System.Drawing.Point(161, 264)
        Me.TextBox22.Margin = New System.Windows.Forms.Padding(2)
        Me.TextBox22.Multiline = True
        Me.TextBox22.Name = "TextBox22"
        Me.TextBox22.Size = New System.Drawing.Size(553, 35)
        Me.TextBox22.TabIndex = 37
        Me.TextBox22.Text = "Ausgabe Mehrfacher Subzähler. Als ""Startzähler"" werden die RSEzähler genommen. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Nach rechts werden die Sub" &
    "zähler angezeigt"
        '
        'TextBox25
        '
        Me.TextBox25.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.InfoColor
        Me.TextBox25.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox25.Location = New System.Drawing.Point(162, 465)
        Me.TextBox25.Multiline = True
        Me.TextBox25.Name = "TextBox25"
        Me.TextBox25.Size = New System.Drawing.Size(551, 46)
        Me.TextBox25.TabIndex = 39
        Me.TextBox25.Text = "Auswwertung über alle EBBs. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Es werden alle Zähler ausgegeben un" &
    "d unterhalb die Aufschüsselung nach Energiearten" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "gleicher Report wie die ""Schnelle Übersicht"" " &
    "nur über Alle EBBs"
        '
        'TextBox26
        '
        Me.TextBox26.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.InfoColor
        Me.TextBox26.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox26.Location = New System.Drawing.Point(162, 518)
        Me.TextBox26.Multiline = True
        Me.TextBox26.Name = "TextBox26"
        Me.TextBox26.Size = New System.Drawing.Size(551, 32)
        Me.TextBox26.TabIndex = 41
        Me.TextBox26.Text = "Excelreport: Auswahl: EBB, Knoten" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Ausgabe der Maßnahmen zu e" &
    "inem EBB/Zähler"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.TableLayoutPanel2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(723, 602)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Reports Energieträger"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 154.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.TextBox24, 0, 7)
        Me.TableLayoutPanel2.Controls.Add(Me.TextBox10, 1, 6)
        Me.TableLayoutPanel2.Controls.Add(Me.TextBox9, 1, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.TextBox8, 1, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.TextBox7, 1, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.TextBox6, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.TextBox5, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.cmdReport, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.cmdVerbrauchMonatmitLeistung, 0, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.cmdReportTypen, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.cmdEnergietraegerDetail, 0, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.cmdReportAlleBereiche, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.cmdReportArtikelSummeDetail, 0, 6)
        Me.TableLayoutPanel2.Controls.Add(Me.cmdEnergietraegerDetailGruppe, 0, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.FlowLayoutPanel2, 0, 7)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 9
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 49.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 49.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 71.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 139.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(717, 596)
        Me.TableLayoutPanel2.TabIndex = 49
        '
        'TextBox24
        '
        Me.TextBox24.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.InfoColor
        Me.TextBox24.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox24.Location = New System.Drawing.Point(159, 340)
        Me.TextBox24.Multiline = True
        Me.TextBox24.Name = "TextBox24"
        Me.TextBox24.Size = New System.Drawing.Size(554, 133)
        Me.TextBox24.TabIndex = 36
        Me.TextBox24.Text = "Excelreport: Auswahl:  Knoten " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Bericht für die Statistik" &
    " Austria -- NUR gruppiert nach Gruppe" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "gleich wie der Knotenbericht nur auf E" &
    "BB-Ebene"
        '
        'TextBox10
        '
        Me.TextBox10.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.InfoColor
        Me.TextBox10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox10.Location = New System.Drawing.Point(159, 268)
        Me.TextBox10.Multiline = True
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Size = New System.Drawing.Size(554, 65)
        Me.TextBox10.TabIndex = 32
        Me.TextBox10.Text = "Excelreport: Auswahl: EBB, Knoten oder wenn keine Auswahl Report über den ges. Geb" &
    "äudepool" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Ausgabe: Artikel mit Mengen," &
    " Preis/EH,...."
        '
        'TextBox9
        '
        Me.TextBox9.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.InfoColor
        Me.TextBox9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox9.Location = New System.Drawing.Point(159, 218)
        Me.TextBox9.Multiline = True
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(554, 43)
        Me.TextBox9.TabIndex = 31
        Me.TextBox9.Text = "Excelreport: Auswahl: EBB, Knoten oder wenn keine Auswahl Report über den ges. Geb" &
    "äudepool"
        '
        'TextBox8
        '
        Me.TextBox8.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.InfoColor
        Me.TextBox8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox8.Location = New System.Drawing.Point(159, 127)
        Me.TextBox8.Multiline = True
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(554, 34)
        Me.TextBox8.TabIndex = 30
        Me.TextBox8.Text = "Excelreport: Auswahl: EBB, Knoten oder wenn keine Auswahl Report über den ges. Geb" &
    "äudepool" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Ausgabe aller Energieträger" &
    "daten mit Detailinformation"
        '
        'TextBox7
        '
        Me.TextBox7.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.InfoColor
        Me.TextBox7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox7.Location = New System.Drawing.Point(159, 86)
        Me.TextBox7.Multiline = True
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(554, 34)
        Me.TextBox7.TabIndex = 29
        Me.TextBox7.Text = "Excelreport: " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Ausgabe aller Energieträgerdaten über den gesamten Gebäudepool"
        '
        'TextBox6
        '
        Me.TextBox6.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.InfoColor
        Me.TextBox6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox6.Location = New System.Drawing.Point(159, 45)
        Me.TextBox6.Multiline = True
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(554, 34)
        Me.TextBox6.TabIndex = 28
        Me.TextBox6.Text = "Excelreport: Auswahl: Knoten" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Ausgabe aller Energieträgerdaten z" &
    "um selektierten Knoten"
        '
        'TextBox5
        '
        Me.TextBox5.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.InfoColor
        Me.TextBox5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox5.Location = New System.Drawing.Point(159, 4)
        Me.TextBox5.Multiline = True
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(554, 34)
        Me.TextBox5.TabIndex = 27
        Me.TextBox5.Text = "Excelreport: Auswahl: EBB" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Ausgabe aller Energieträgerdaten z" &
    "um selektierten EBB"
        '
        'cmdReport
        '
        Me.cmdReport.Location = New System.Drawing.Point(4, 4)
        Me.cmdReport.Name = "cmdReport"
        Me.cmdReport.Size = New System.Drawing.Size(137, 23)
        Me.cmdReport.TabIndex = 0
        Me.cmdReport.Text = "Report EBB"
        Me.cmdReport.UseVisualStyleBackColor = True
        '
        'cmdVerbrauchMonatmitLeistung
        '
        Me.cmdVerbrauchMonatmitLeistung.Location = New System.Drawing.Point(4, 218)
        Me.cmdVerbrauchMonatmitLeistung.Name = "cmdVerbrauchMonatmitLeistung"
        Me.cmdVerbrauchMonatmitLeistung.Size = New System.Drawing.Size(137, 34)
        Me.cmdVerbrauchMonatmitLeistung.TabIndex = 4
        Me.cmdVerbrauchMonatmitLeistung.Text = "Verbrauch Monat mit Leistung"
        Me.cmdVerbrauchMonatmitLeistung.UseVisualStyleBackColor = True
        '
        'cmdReportTypen
        '
        Me.cmdReportTypen.Location = New System.Drawing.Point(4, 45)
        Me.cmdReportTypen.Name = "cmdReportTypen"
        Me.cmdReportTypen.Size = New System.Drawing.Size(137, 23)
        Me.cmdReportTypen.TabIndex = 1
        Me.cmdReportTypen.Text = "Knotenreport"
        Me.cmdReportTypen.UseVisualStyleBackColor = True
        '
        'cmdEnergietraegerDetail
        '
        Me.cmdEnergietraegerDetail.Location = New System.Drawing.Point(4, 127)
        Me.cmdEnergietraegerDetail.Name = "cmdEnergietraegerDetail"
        Me.cmdEnergietraegerDetail.Size = New System.Drawing.Size(137, 23)
        Me.cmdEnergietraegerDetail.TabIndex = 3
        Me.cmdEnergietraegerDetail.Text = "Energieträger Detail"
        Me.cmdEnergietraegerDetail.UseVisualStyleBackColor = True
        '
        'cmdReportAlleBereiche
        '
        Me.cmdReportAlleBereiche.Location = New System.Drawing.Point(4, 86)
        Me.cmdReportAlleBereiche.Name = "cmdReportAlleBereiche"
        Me.cmdReportAlleBereiche.Size = New System.Drawing.Size(137, 23)
        Me.cmdReportAlleBereiche.TabIndex = 2
        Me.cmdReportAlleBereiche.Text = "Report Gebäudepool"
        Me.cmdReportAlleBereiche.UseVisualStyleBackColor = True
        '
        'cmdReportArtikelSummeDetail
        '
        Me.cmdReportArtikelSummeDetail.Location = New System.Drawing.Point(4, 268)
        Me.cmdReportArtikelSummeDetail.Name = "cmdReportArtikelSummeDetail"
        Me.cmdReportArtikelSummeDetail.Size = New System.Drawing.Size(137, 23)
        Me.cmdReportArtikelSummeDetail.TabIndex = 5
        Me.cmdReportArtikelSummeDetail.Text = "Artikelsumme Detail"
        Me.cmdReportArtikelSummeDetail.UseVisualStyleBackColor = True
        '
        'cmdEnergietraegerDetailGruppe
        '
        Me.cmdEnergietraegerDetailGruppe.Location = New System.Drawing.Point(4, 168)
        Me.cmdEnergietraegerDetailGruppe.Name = "cmdEnergietraegerDetailGruppe"
        Me.cmdEnergietraegerDetailGruppe.Size = New System.Drawing.Size(137, 34)
        Me.cmdEnergietraegerDetailGruppe.TabIndex = 33
        Me.cmdEnergietraegerDetailGruppe.Text = "Energieträgerdetail Gruppiert"
        Me.cmdEnergietraegerDetailGruppe.UseVisualStyleBackColor = True
        '
        'FlowLayoutPanel2
        '
        Me.FlowLayoutPanel2.Controls.Add(Me.Button1)
        Me.FlowLayoutPanel2.Controls.Add(Me.Button2)
        Me.FlowLayoutPanel2.Controls.Add(Me.cmdReportEnergietraegerStatistik)
        Me.FlowLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel2.Location = New System.Drawing.Point(4, 340)
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        Me.FlowLayoutPanel2.Size = New System.Drawing.Size(148, 133)
        Me.FlowLayoutPanel2.TabIndex = 35
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(3, 3)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(134, 36)
        Me.Button1.TabIndex = 35
        Me.Button1.Text = "Knotenreport Statistik Austria"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(3, 45)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(123, 23)
        Me.Button2.TabIndex = 36
        Me.Button2.Text = "Umbau auf EPPlus"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'cmdReportEnergietraegerStatistik
        '
        Me.cmdReportEnergietraegerStatistik.Location = New System.Drawing.Point(3, 74)
        Me.cmdReportEnergietraegerStatistik.Name = "cmdReportEnergietraegerStatistik"
        Me.cmdReportEnergietraegerStatistik.Size = New System.Drawing.Size(134, 42)
        Me.cmdReportEnergietraegerStatistik.TabIndex = 34
        Me.cmdReportEnergietraegerStatistik.Text = "Energieträger detail Gruppiert nach ebb"
        Me.cmdReportEnergietraegerStatistik.UseVisualStyleBackColor = True
        Me.cmdReportEnergietraegerStatistik.Visible = False
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.TableLayoutPanel3)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(723, 602)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Reports Gebäudepool"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 131.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.TextBox14, 1, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.TextBox13, 1, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.TextBox12, 1, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.TextBox11, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.cmdUeberpruefungsreport, 0, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.cmdReportGebaudepool, 0, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.cmdKnotenReport, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.cmdReportEBB, 0, 0)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 4
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(717, 596)
        Me.TableLayoutPanel3.TabIndex = 50
        '
        'TextBox14
        '
        Me.TextBox14.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.InfoColor
        Me.TextBox14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox14.Location = New System.Drawing.Point(136, 157)
        Me.TextBox14.Multiline = True
        Me.TextBox14.Name = "TextBox14"
        Me.TextBox14.Size = New System.Drawing.Size(577, 435)
        Me.TextBox14.TabIndex = 30
        Me.TextBox14.Text = "Excelreport:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Überprüfungsreport ob eine Eingabe zu einem Jahr getätigt wurde"
        '
        'TextBox13
        '
        Me.TextBox13.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.InfoColor
        Me.TextBox13.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox13.Location = New System.Drawing.Point(136, 106)
        Me.TextBox13.Multiline = True
        Me.TextBox13.Name = "TextBox13"
        Me.TextBox13.Size = New System.Drawing.Size(577, 44)
        Me.TextBox13.TabIndex = 29
        Me.TextBox13.Text = "Excelreport: " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Ausgabe aller Energieträgerdaten über den gesamten Gebäudepool"
        '
        'TextBox12
        '
        Me.TextBox12.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.InfoColor
        Me.TextBox12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox12.Location = New System.Drawing.Point(136, 55)
        Me.TextBox12.Multiline = True
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox12.Size = New System.Drawing.Size(577, 44)
        Me.TextBox12.TabIndex = 28
        Me.TextBox12.Text = "Excelreport: Auswahl: Knoten" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Ausgabe aller Daten zum selektierten Knoten"
        '
        'TextBox11
        '
        Me.TextBox11.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.InfoColor
        Me.TextBox11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox11.Location = New System.Drawing.Point(136, 4)
        Me.TextBox11.Multiline = True
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.Size = New System.Drawing.Size(577, 44)
        Me.TextBox11.TabIndex = 27
        Me.TextBox11.Text = "Excelreport: Auswahl: EBB" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Ausgabe aller Daten zum selektierten EBB"
        '
        'cmdUeberpruefungsreport
        '
        Me.cmdUeberpruefungsreport.Location = New System.Drawing.Point(4, 157)
        Me.cmdUeberpruefungsreport.Name = "cmdUeberpruefungsreport"
        Me.cmdUeberpruefungsreport.Size = New System.Drawing.Size(122, 23)
        Me.cmdUeberpruefungsreport.TabIndex = 3
        Me.cmdUeberpruefungsreport.Text = "Überprüfungsreport"
        Me.cmdUeberpruefungsreport.UseVisualStyleBackColor = True
        '
        'cmdReportGebaudepool
        '
        Me.cmdReportGebaudepool.Location = New System.Drawing.Point(4, 106)
        Me.cmdReportGebaudepool.Name = "cmdReportGebaudepool"
        Me.cmdReportGebaudepool.Size = New System.Drawing.Size(122, 23)
        Me.cmdReportGebaudepool.TabIndex = 2
        Me.cmdReportGebaudepool.Text = "Report Gebäudepool"
        Me.cmdReportGebaudepool.UseVisualStyleBackColor = True
        '
        'cmdKnotenReport
        '
        Me.cmdKnotenReport.Location = New System.Drawing.Point(4, 55)
        Me.cmdKnotenReport.Name = "cmdKnotenReport"
        Me.cmdKnotenReport.Size = New System.Drawing.Size(122, 23)
        Me.cmdKnotenReport.TabIndex = 1
        Me.cmdKnotenReport.Text = "Knotenreport"
        Me.cmdKnotenReport.UseVisualStyleBackColor = True
        '
        'cmdReportEBB
        '
        Me.cmdReportEBB.Location = New System.Drawing.Point(4, 4)
        Me.cmdReportEBB.Name = "cmdReportEBB"
        Me.cmdReportEBB.Size = New System.Drawing.Size(122, 23)
        Me.cmdReportEBB.TabIndex = 0
        Me.cmdReportEBB.Text = "Report EBB"
        Me.cmdReportEBB.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.GroupBox2)
        Me.TabPage4.Controls.Add(Me.GroupBox1)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(723, 602)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Abfragen"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TableLayoutPanel5)
        Me.GroupBox2.Location = New System.Drawing.Point(7, 135)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(667, 131)
        Me.GroupBox2.TabIndex = 47
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Zählerabfrage"
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.ColumnCount = 3
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 72.0!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel5.Controls.Add(Me.lbZaehler, 0, 1)
        Me.TableLayoutPanel5.Controls.Add(Me.Label8, 0, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.cmdZaehler, 2, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.tbZaehler, 1, 0)
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(7, 20)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 2
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(654, 105)
        Me.TableLayoutPanel5.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TableLayoutPanel4)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(668, 122)
        Me.GroupBox1.TabIndex = 46
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "EBB-Abfrage"
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 3
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 72.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.lbEbbID, 0, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.Label9, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.cmdEBBID, 2, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.tbEBBID, 1, 0)
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(6, 19)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 2
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 29.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 71.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(656, 100)
        Me.TableLayoutPanel4.TabIndex = 0
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.TableLayoutPanel6)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(723, 602)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Zusatzliche Funktionen"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel6
        '
        Me.TableLayoutPanel6.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TableLayoutPanel6.ColumnCount = 2
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 159.0!))
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel6.Controls.Add(Me.TextBox19, 1, 4)
        Me.TableLayoutPanel6.Controls.Add(Me.TextBox18, 1, 3)
        Me.TableLayoutPanel6.Controls.Add(Me.TextBox17, 1, 2)
        Me.TableLayoutPanel6.Controls.Add(Me.TextBox16, 1, 1)
        Me.TableLayoutPanel6.Controls.Add(Me.TextBox15, 1, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.cmdNachfolgezaehler, 0, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.cmdAbgleich, 0, 4)
        Me.TableLayoutPanel6.Controls.Add(Me.cmdImportHgtMonat, 0, 2)
        Me.TableLayoutPanel6.Controls.Add(Me.cmdBezugsgroessen, 0, 3)
        Me.TableLayoutPanel6.Controls.Add(Me.cmdImportHGTJahreswerte, 0, 1)
        Me.TableLayoutPanel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel6.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel6.Name = "TableLayoutPanel6"
        Me.TableLayoutPanel6.RowCount = 5
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel6.Size = New System.Drawing.Size(717, 596)
        Me.TableLayoutPanel6.TabIndex = 55
        '
        'TextBox19
        '
        Me.TextBox19.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.InfoColor
        Me.TextBox19.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox19.Location = New System.Drawing.Point(164, 168)
        Me.TextBox19.Multiline = True
        Me.TextBox19.Name = "TextBox19"
        Me.TextBox19.Size = New System.Drawing.Size(549, 424)
        Me.TextBox19.TabIndex = 59
        '
        'TextBox18
        '
        Me.TextBox18.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.InfoColor
        Me.TextBox18.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox18.Location = New System.Drawing.Point(164, 127)
        Me.TextBox18.Multiline = True
        Me.TextBox18.Name = "TextBox18"
        Me.TextBox18.Size = New System.Drawing.Size(549, 34)
        Me.TextBox18.TabIndex = 58
        '
        'TextBox17
        '
        Me.TextBox17.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.InfoColor
        Me.TextBox17.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox17.Location = New System.Drawing.Point(164, 86)
        Me.TextBox17.Multiline = True
        Me.TextBox17.Name = "TextBox17"
        Me.TextBox17.Size = New System.Drawing.Size(549, 34)
        Me.TextBox17.TabIndex = 57
        '
        'TextBox16
        '
        Me.TextBox16.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.InfoColor
        Me.TextBox16.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox16.Location = New System.Drawing.Point(164, 45)
        Me.TextBox16.Multiline = True
        Me.TextBox16.Name = "TextBox16"
        Me.TextBox16.Size = New System.Drawing.Size(549, 34)
        Me.TextBox16.TabIndex = 56
        '
        'TextBox15
        '
        Me.TextBox15.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.InfoColor
        Me.TextBox15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox15.Location = New System.Drawing.Point(164, 4)
        Me.TextBox15.Multiline = True
        Me.TextBox15.Name = "TextBox15"
        Me.TextBox15.Size = New System.Drawing.Size(549, 34)
        Me.TextBox15.TabIndex = 55
        '
        'TabDiv
        '
        Me.TabDiv.ContextMenuStrip = Me.cmsZusatz
        Me.TabDiv.Controls.Add(Me.cmdImport)
        Me.TabDiv.Controls.Add(Me.cmdErstellen)
        Me.TabDiv.Controls.Add(Me.cmdGebEKZ)
        Me.TabDiv.Controls.Add(Me.cmdImportEnergietraeger)
        Me.TabDiv.Controls.Add(Me.cmdDeleteAltdatenEnergietraeger)
        Me.TabDiv.Location = New System.Drawing.Point(4, 22)
        Me.TabDiv.Name = "TabDiv"
        Me.TabDiv.Padding = New System.Windows.Forms.Padding(3)
        Me.TabDiv.Size = New System.Drawing.Size(723, 602)
        Me.TabDiv.TabIndex = 5
        Me.TabDiv.Text = "div intern"
        Me.TabDiv.UseVisualStyleBackColor = True
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.TableLayoutPanel8)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(723, 602)
        Me.TabPage6.TabIndex = 0
        Me.TabPage6.Text = "Zusatzberichte"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel8
        '
        Me.TableLayoutPanel8.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TableLayoutPanel8.ColumnCount = 2
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 166.0!))
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel8.Controls.Add(Me.TextBox31, 1, 0)
        Me.TableLayoutPanel8.Controls.Add(Me.cmdJahresvergleich, 0, 0)
        Me.TableLayoutPanel8.Controls.Add(Me.cmdJahresvergleichDataQuality, 0, 1)
        Me.TableLayoutPanel8.Controls.Add(Me.TableLayoutPanel9, 1, 1)
        Me.TableLayoutPanel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel8.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel8.Name = "TableLayoutPanel8"
        Me.TableLayoutPanel8.RowCount = 3
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel8.Size = New System.Drawing.Size(723, 602)
        Me.TableLayoutPanel8.TabIndex = 51
        '
        'TextBox31
        '
        Me.TextBox31.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.InfoColor
        Me.TextBox31.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox31.Location = New System.Drawing.Point(171, 4)
        Me.TextBox31.Multiline = True
        Me.TextBox31.Name = "TextBox31"
        Me.TextBox31.Size = New System.Drawing.Size(548, 44)
        Me.TextBox31.TabIndex = 27
        Me.TextBox31.Text = "Excelreport: Auswahl: Start Jahr"
        '
        'cmdJahresvergleich
        '
        Me.cmdJahresvergleich.Location = New System.Drawing.Point(4, 4)
        Me.cmdJahresvergleich.Name = "cmdJahresvergleich"
        Me.cmdJahresvergleich.Size = New System.Drawing.Size(150, 44)
        Me.cmdJahresvergleich.TabIndex = 0
        Me.cmdJahresvergleich.Text = "Jahresvergleich Externe Datenfreigabe"
        Me.cmdJahresvergleich.UseVisualStyleBackColor = True
        '
        'cmdJahresvergleichDataQuality
        '
        Me.cmdJahresvergleichDataQuality.Location = New System.Drawing.Point(4, 55)
        Me.cmdJahresvergleichDataQuality.Name = "cmdJahresvergleichDataQuality"
        Me.cmdJahresvergleichDataQuality.Size = New System.Drawing.Size(150, 44)
        Me.cmdJahresvergleichDataQuality.TabIndex = 29
        Me.cmdJahresvergleichDataQuality.Text = "Jahresvergleich Externe DataQuality"
        Me.cmdJahresvergleichDataQuality.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel9
        '
        Me.TableLayoutPanel9.ColumnCount = 2
        Me.TableLayoutPanel9.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 42.59928!))
        Me.TableLayoutPanel9.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 57.40072!))
        Me.TableLayoutPanel9.Controls.Add(Me.TextBox28, 1, 0)
        Me.TableLayoutPanel9.Controls.Add(Me.cbFunktionenDataQuality, 0, 0)
        Me.TableLayoutPanel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel9.Location = New System.Drawing.Point(168, 52)
        Me.TableLayoutPanel9.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel9.Name = "TableLayoutPanel9"
        Me.TableLayoutPanel9.RowCount = 2
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel9.Size = New System.Drawing.Size(554, 50)
        Me.TableLayoutPanel9.TabIndex = 32
        '
        'TextBox28
        '
        Me.TextBox28.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.InfoColor
        Me.TextBox28.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox28.Location = New System.Drawing.Point(239, 3)
        Me.TextBox28.Multiline = True
        Me.TextBox28.Name = "TextBox28"
        Me.TableLayoutPanel9.SetRowSpan(Me.TextBox28, 2)
        Me.TextBox28.Size = New System.Drawing.Size(312, 44)
        Me.TextBox28.TabIndex = 31
        Me.TextBox28.Text = "Jahresvergleich Externe Datenfreigabe über DataQuality" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Excelreport: Aus" &
    "wahl: Start Jahr"
        '
        'cbFunktionenDataQuality
        '
        Me.cbFunktionenDataQuality.FormattingEnabled = True
        Me.cbFunktionenDataQuality.Location = New System.Drawing.Point(3, 3)
        Me.cbFunktionenDataQuality.Name = "cbFunktionenDataQuality"
        Me.cbFunktionenDataQuality.Size = New System.Drawing.Size(230, 21)
        Me.cbFunktionenDataQuality.TabIndex = 30
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "ebbname"
        Me.DataGridViewTextBoxColumn1.HeaderText = "Energiebuchhaltungsbereich"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.Width = 280
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "ebb_id"
        Me.DataGridViewTextBoxColumn2.HeaderText = ""
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.Visible = False
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn3.HeaderText = ""
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        '
        'FReport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(759, 820)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.tbhgtbasis)
        Me.Controls.Add(Me.tbendjahr)
        Me.Controls.Add(Me.tbStartjahr)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.cbEmission)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cbgruppe)
        Me.Controls.Add(Me.chkSumme)
        Me.Controls.Add(Me.chkVordergrund)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cbEinheit)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FReport"
        Me.Text = "Report"
        Me.cms.ResumeLayout(False)
        Me.cms.PerformLayout()
        CType(Me.Error1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbStartjahr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbendjahr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbhgtbasis, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsZusatz.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.FlowLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel7.ResumeLayout(False)
        Me.TableLayoutPanel7.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.FlowLayoutPanel2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.TableLayoutPanel5.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TableLayoutPanel6.ResumeLayout(False)
        Me.TableLayoutPanel6.PerformLayout()
        Me.TabDiv.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.TableLayoutPanel8.ResumeLayout(False)
        Me.TableLayoutPanel8.PerformLayout()
        Me.TableLayoutPanel9.ResumeLayout(False)
        Me.TableLayoutPanel9.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
