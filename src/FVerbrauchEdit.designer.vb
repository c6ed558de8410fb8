Partial Class FVerbrauchEdit
    Inherits UserControlEx

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lbUeberschrift = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.tpStamm = New System.Windows.Forms.TableLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lbZaehler = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cbEnergieversorger = New System.Windows.Forms.ComboBox()
        Me.llbTarif = New System.Windows.Forms.LinkLabel()
        Me.lbTarif = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.tbPeriode = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lbWiso = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.tbZeitraumVon = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.tbZeitraumBis = New System.Windows.Forms.TextBox()
        Me.dtp1 = New System.Windows.Forms.DateTimePicker()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.tbTag = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.tbMonat = New System.Windows.Forms.TextBox()
        Me.FlowLayoutPanel4 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.tbAnschlussleistung = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.tbAnmerkung = New System.Windows.Forms.TextBox()
        Me.FlowLayoutPanel5 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.tbAnschlusskosten = New System.Windows.Forms.TextBox()
        Me.FlowLayoutPanel6 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.tbBemerkung = New System.Windows.Forms.TextBox()
        Me.dgVerbrauch = New TORTERIO.TORTERIO_DataGridView()
        Me.tpDetail = New System.Windows.Forms.TableLayoutPanel()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lbMenge = New System.Windows.Forms.Label()
        Me.lbPreis = New System.Windows.Forms.Label()
        Me.lbNettobetrag = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.lbMwst = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lbMengeBrutto = New System.Windows.Forms.Label()
        Me.lbBruttoPreis = New System.Windows.Forms.Label()
        Me.lbBruttoGes = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.FlowLayoutPanel3 = New System.Windows.Forms.FlowLayoutPanel()
        Me.PicUp = New System.Windows.Forms.PictureBox()
        Me.PicDown = New System.Windows.Forms.PictureBox()
        Me.chkSpaltenEinblenden = New System.Windows.Forms.CheckBox()
        Me.chkEingabeOeffnen = New System.Windows.Forms.CheckBox()
        Me.cmdFormat = New System.Windows.Forms.Button()
        Me.cmdColorDlg = New System.Windows.Forms.Button()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.tbLagerErstpreis = New System.Windows.Forms.TextBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdAbschliessen = New System.Windows.Forms.Button()
        Me.cmdPrint = New System.Windows.Forms.Button()
        Me.cmdCopyVerbrauch = New System.Windows.Forms.Button()
        Me.cmdBerechnen = New System.Windows.Forms.Button()
        Me.cms = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmsVerbrauchBerrechnen = New System.Windows.Forms.ToolStripMenuItem()
        Me.errPro = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.prnDoc = New System.Drawing.Printing.PrintDocument()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.tpStamm.SuspendLayout()
        Me.FlowLayoutPanel4.SuspendLayout()
        Me.FlowLayoutPanel5.SuspendLayout()
        Me.FlowLayoutPanel6.SuspendLayout()
        CType(Me.dgVerbrauch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpDetail.SuspendLayout()
        Me.FlowLayoutPanel2.SuspendLayout()
        Me.FlowLayoutPanel3.SuspendLayout()
        CType(Me.PicUp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.cms.SuspendLayout()
        CType(Me.errPro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbUeberschrift
        '
        Me.lbUeberschrift.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbUeberschrift.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbUeberschrift.Name = "lbUeberschrift"
        Me.lbUeberschrift.Size = New System.Drawing.Size(960, 25)
        Me.lbUeberschrift.TabIndex = 0
        Me.lbUeberschrift.Text = "Verbrauchserfassung"
        Me.lbUeberschrift.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.AccentColor
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(960, 3)
        Me.Panel1.TabIndex = 1
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.tpStamm)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.dgVerbrauch)
        Me.SplitContainer1.Panel2.Controls.Add(Me.tpDetail)
        Me.SplitContainer1.Panel2.Controls.Add(Me.FlowLayoutPanel2)
        Me.SplitContainer1.Size = New System.Drawing.Size(960, 530)
        Me.SplitContainer1.SplitterDistance = 170
        Me.SplitContainer1.TabIndex = 2
        '
        'tpStamm
        '
        Me.tpStamm.ColumnCount = 6
        Me.tpStamm.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.tpStamm.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tpStamm.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.tpStamm.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tpStamm.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.tpStamm.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 180.0!))
        Me.tpStamm.Controls.Add(Me.Label1, 0, 0)
        Me.tpStamm.Controls.Add(Me.lbZaehler, 1, 0)
        Me.tpStamm.Controls.Add(Me.Label2, 2, 0)
        Me.tpStamm.Controls.Add(Me.cbEnergieversorger, 3, 0)
        Me.tpStamm.Controls.Add(Me.llbTarif, 0, 1)
        Me.tpStamm.Controls.Add(Me.lbTarif, 1, 1)
        Me.tpStamm.Controls.Add(Me.Label3, 2, 1)
        Me.tpStamm.Controls.Add(Me.tbPeriode, 3, 1)
        Me.tpStamm.Controls.Add(Me.Label4, 4, 1)
        Me.tpStamm.Controls.Add(Me.lbWiso, 5, 1)
        Me.tpStamm.Controls.Add(Me.Label5, 0, 2)
        Me.tpStamm.Controls.Add(Me.tbZeitraumVon, 1, 2)
        Me.tpStamm.Controls.Add(Me.Label6, 2, 2)
        Me.tpStamm.Controls.Add(Me.tbZeitraumBis, 3, 2)
        Me.tpStamm.Controls.Add(Me.dtp1, 4, 2)
        Me.tpStamm.Controls.Add(Me.Label7, 0, 3)
        Me.tpStamm.Controls.Add(Me.tbTag, 1, 3)
        Me.tpStamm.Controls.Add(Me.Label8, 2, 3)
        Me.tpStamm.Controls.Add(Me.tbMonat, 3, 3)
        Me.tpStamm.Controls.Add(Me.FlowLayoutPanel4, 4, 3)
        Me.tpStamm.Controls.Add(Me.Label9, 0, 4)
        Me.tpStamm.Controls.Add(Me.tbAnmerkung, 1, 4)
        Me.tpStamm.Controls.Add(Me.FlowLayoutPanel5, 4, 4)
        Me.tpStamm.Controls.Add(Me.FlowLayoutPanel6, 0, 5)
        Me.tpStamm.SetColumnSpan(Me.cbEnergieversorger, 3)
        Me.tpStamm.SetColumnSpan(Me.dtp1, 2)
        Me.tpStamm.SetColumnSpan(Me.FlowLayoutPanel4, 2)
        Me.tpStamm.SetColumnSpan(Me.tbAnmerkung, 3)
        Me.tpStamm.SetColumnSpan(Me.FlowLayoutPanel5, 2)
        Me.tpStamm.SetColumnSpan(Me.FlowLayoutPanel6, 6)
        Me.tpStamm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tpStamm.Name = "tpStamm"
        Me.tpStamm.RowCount = 6
        Me.tpStamm.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.tpStamm.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.tpStamm.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.tpStamm.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.tpStamm.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.tpStamm.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.tpStamm.Size = New System.Drawing.Size(960, 170)
        Me.tpStamm.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label1.AutoSize = True
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Zähler"
        '
        'lbZaehler
        '
        Me.lbZaehler.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbZaehler.AutoSize = True
        Me.lbZaehler.Name = "lbZaehler"
        Me.lbZaehler.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label2.AutoSize = True
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Versorger"
        '
        'cbEnergieversorger
        '
        Me.cbEnergieversorger.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbEnergieversorger.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbEnergieversorger.Name = "cbEnergieversorger"
        Me.cbEnergieversorger.Size = New System.Drawing.Size(400, 21)
        Me.cbEnergieversorger.TabIndex = 3
        '
        'llbTarif
        '
        Me.llbTarif.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.llbTarif.AutoSize = True
        Me.llbTarif.Name = "llbTarif"
        Me.llbTarif.TabIndex = 4
        Me.llbTarif.TabStop = True
        Me.llbTarif.Text = "Tarif"
        '
        'lbTarif
        '
        Me.lbTarif.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbTarif.AutoSize = True
        Me.lbTarif.Name = "lbTarif"
        Me.lbTarif.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label3.AutoSize = True
        Me.Label3.Name = "Label3"
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Periode (Jahr)"
        '
        'tbPeriode
        '
        Me.tbPeriode.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.tbPeriode.MaxLength = 4
        Me.tbPeriode.Name = "tbPeriode"
        Me.tbPeriode.Size = New System.Drawing.Size(60, 20)
        Me.tbPeriode.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label4.AutoSize = True
        Me.Label4.Name = "Label4"
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Sommer/Winter"
        '
        'lbWiso
        '
        Me.lbWiso.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbWiso.AutoSize = True
        Me.lbWiso.Name = "lbWiso"
        Me.lbWiso.TabIndex = 9
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label5.AutoSize = True
        Me.Label5.Name = "Label5"
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Zeitraum von"
        '
        'tbZeitraumVon
        '
        Me.tbZeitraumVon.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.tbZeitraumVon.MaxLength = 10
        Me.tbZeitraumVon.Name = "tbZeitraumVon"
        Me.tbZeitraumVon.Size = New System.Drawing.Size(80, 20)
        Me.tbZeitraumVon.TabIndex = 11
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label6.AutoSize = True
        Me.Label6.Name = "Label6"
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "Zeitraum bis"
        '
        'tbZeitraumBis
        '
        Me.tbZeitraumBis.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.tbZeitraumBis.MaxLength = 10
        Me.tbZeitraumBis.Name = "tbZeitraumBis"
        Me.tbZeitraumBis.Size = New System.Drawing.Size(80, 20)
        Me.tbZeitraumBis.TabIndex = 13
        '
        'dtp1
        '
        Me.dtp1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.dtp1.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtp1.Name = "dtp1"
        Me.dtp1.Size = New System.Drawing.Size(100, 20)
        Me.dtp1.TabIndex = 14
        '
        'Label7
        '
        Me.Label7.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label7.AutoSize = True
        Me.Label7.Name = "Label7"
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "Tage"
        '
        'tbTag
        '
        Me.tbTag.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.tbTag.Name = "tbTag"
        Me.tbTag.Size = New System.Drawing.Size(60, 20)
        Me.tbTag.TabIndex = 16
        '
        'Label8
        '
        Me.Label8.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label8.AutoSize = True
        Me.Label8.Name = "Label8"
        Me.Label8.TabIndex = 17
        Me.Label8.Text = "Monate"
        '
        'tbMonat
        '
        Me.tbMonat.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.tbMonat.Name = "tbMonat"
        Me.tbMonat.Size = New System.Drawing.Size(60, 20)
        Me.tbMonat.TabIndex = 18
        '
        'FlowLayoutPanel4
        '
        Me.FlowLayoutPanel4.Controls.Add(Me.Label16)
        Me.FlowLayoutPanel4.Controls.Add(Me.tbAnschlussleistung)
        Me.FlowLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel4.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel4.Name = "FlowLayoutPanel4"
        Me.FlowLayoutPanel4.Size = New System.Drawing.Size(280, 27)
        Me.FlowLayoutPanel4.TabIndex = 19
        Me.FlowLayoutPanel4.WrapContents = False
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "Anschlussleistung"
        '
        'tbAnschlussleistung
        '
        Me.tbAnschlussleistung.Name = "tbAnschlussleistung"
        Me.tbAnschlussleistung.Size = New System.Drawing.Size(100, 20)
        Me.tbAnschlussleistung.TabIndex = 1
        '
        'Label9
        '
        Me.Label9.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label9.AutoSize = True
        Me.Label9.Name = "Label9"
        Me.Label9.TabIndex = 20
        Me.Label9.Text = "Anmerkung"
        '
        'tbAnmerkung
        '
        Me.tbAnmerkung.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbAnmerkung.Name = "tbAnmerkung"
        Me.tbAnmerkung.Size = New System.Drawing.Size(400, 20)
        Me.tbAnmerkung.TabIndex = 21
        '
        'FlowLayoutPanel5
        '
        Me.FlowLayoutPanel5.Controls.Add(Me.Label17)
        Me.FlowLayoutPanel5.Controls.Add(Me.tbAnschlusskosten)
        Me.FlowLayoutPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel5.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel5.Name = "FlowLayoutPanel5"
        Me.FlowLayoutPanel5.Size = New System.Drawing.Size(280, 27)
        Me.FlowLayoutPanel5.TabIndex = 22
        Me.FlowLayoutPanel5.WrapContents = False
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.TabIndex = 0
        Me.Label17.Text = "Anschlusskosten"
        '
        'tbAnschlusskosten
        '
        Me.tbAnschlusskosten.Name = "tbAnschlusskosten"
        Me.tbAnschlusskosten.Size = New System.Drawing.Size(100, 20)
        Me.tbAnschlusskosten.TabIndex = 1
        '
        'FlowLayoutPanel6
        '
        Me.FlowLayoutPanel6.Controls.Add(Me.Label18)
        Me.FlowLayoutPanel6.Controls.Add(Me.tbBemerkung)
        Me.FlowLayoutPanel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel6.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel6.Name = "FlowLayoutPanel6"
        Me.FlowLayoutPanel6.Size = New System.Drawing.Size(960, 27)
        Me.FlowLayoutPanel6.TabIndex = 23
        Me.FlowLayoutPanel6.WrapContents = False
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.TabIndex = 0
        Me.Label18.Text = "Bemerkung"
        '
        'tbBemerkung
        '
        Me.tbBemerkung.Name = "tbBemerkung"
        Me.tbBemerkung.Size = New System.Drawing.Size(500, 20)
        Me.tbBemerkung.TabIndex = 1
        '
        'dgVerbrauch
        '
        Me.dgVerbrauch.AllowUserToAddRows = False
        Me.dgVerbrauch.AllowUserToDeleteRows = False
        Me.dgVerbrauch.AllowUserToResizeRows = False
        Me.dgVerbrauch.BackgroundColor = System.Drawing.Color.White
        Me.dgVerbrauch.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgVerbrauch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgVerbrauch.Name = "dgVerbrauch"
        Me.dgVerbrauch.RowHeadersWidth = 25
        Me.dgVerbrauch.Size = New System.Drawing.Size(960, 240)
        Me.dgVerbrauch.TabIndex = 1
        '
        'tpDetail
        '
        Me.tpDetail.ColumnCount = 5
        Me.tpDetail.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.tpDetail.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 160.0!))
        Me.tpDetail.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.tpDetail.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.tpDetail.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tpDetail.Controls.Add(Me.Label12, 1, 0)
        Me.tpDetail.Controls.Add(Me.Label13, 2, 0)
        Me.tpDetail.Controls.Add(Me.Label15, 3, 0)
        Me.tpDetail.Controls.Add(Me.Label10, 0, 1)
        Me.tpDetail.Controls.Add(Me.lbMenge, 1, 1)
        Me.tpDetail.Controls.Add(Me.lbPreis, 2, 1)
        Me.tpDetail.Controls.Add(Me.lbNettobetrag, 3, 1)
        Me.tpDetail.Controls.Add(Me.Label14, 0, 2)
        Me.tpDetail.Controls.Add(Me.lbMwst, 3, 2)
        Me.tpDetail.Controls.Add(Me.Label11, 0, 3)
        Me.tpDetail.Controls.Add(Me.lbMengeBrutto, 1, 3)
        Me.tpDetail.Controls.Add(Me.lbBruttoPreis, 2, 3)
        Me.tpDetail.Controls.Add(Me.lbBruttoGes, 3, 3)
        Me.tpDetail.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tpDetail.Name = "tpDetail"
        Me.tpDetail.RowCount = 4
        Me.tpDetail.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tpDetail.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tpDetail.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tpDetail.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tpDetail.Size = New System.Drawing.Size(960, 84)
        Me.tpDetail.TabIndex = 2
        '
        'Label12
        '
        Me.Label12.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label12.AutoSize = True
        Me.Label12.Name = "Label12"
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "Menge"
        '
        'Label13
        '
        Me.Label13.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label13.AutoSize = True
        Me.Label13.Name = "Label13"
        Me.Label13.TabIndex = 1
        Me.Label13.Text = "Preis je Einheit"
        '
        'Label15
        '
        Me.Label15.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label15.AutoSize = True
        Me.Label15.Name = "Label15"
        Me.Label15.TabIndex = 2
        Me.Label15.Text = "Betrag"
        '
        'Label10
        '
        Me.Label10.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label10.AutoSize = True
        Me.Label10.Name = "Label10"
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "Netto"
        '
        'lbMenge
        '
        Me.lbMenge.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lbMenge.AutoSize = True
        Me.lbMenge.Name = "lbMenge"
        Me.lbMenge.TabIndex = 4
        Me.lbMenge.Text = "n. def."
        '
        'lbPreis
        '
        Me.lbPreis.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lbPreis.AutoSize = True
        Me.lbPreis.Name = "lbPreis"
        Me.lbPreis.TabIndex = 5
        Me.lbPreis.Text = "n. def."
        '
        'lbNettobetrag
        '
        Me.lbNettobetrag.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lbNettobetrag.AutoSize = True
        Me.lbNettobetrag.Name = "lbNettobetrag"
        Me.lbNettobetrag.TabIndex = 6
        Me.lbNettobetrag.Text = "n. def."
        '
        'Label14
        '
        Me.Label14.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label14.AutoSize = True
        Me.Label14.Name = "Label14"
        Me.Label14.TabIndex = 7
        Me.Label14.Text = "MwSt."
        '
        'lbMwst
        '
        Me.lbMwst.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lbMwst.AutoSize = True
        Me.lbMwst.Name = "lbMwst"
        Me.lbMwst.TabIndex = 8
        Me.lbMwst.Text = "n. def."
        '
        'Label11
        '
        Me.Label11.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label11.AutoSize = True
        Me.Label11.Name = "Label11"
        Me.Label11.TabIndex = 9
        Me.Label11.Text = "Brutto"
        '
        'lbMengeBrutto
        '
        Me.lbMengeBrutto.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lbMengeBrutto.AutoSize = True
        Me.lbMengeBrutto.Name = "lbMengeBrutto"
        Me.lbMengeBrutto.TabIndex = 10
        Me.lbMengeBrutto.Text = "n. def."
        '
        'lbBruttoPreis
        '
        Me.lbBruttoPreis.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lbBruttoPreis.AutoSize = True
        Me.lbBruttoPreis.Name = "lbBruttoPreis"
        Me.lbBruttoPreis.TabIndex = 11
        Me.lbBruttoPreis.Text = "n. def."
        '
        'lbBruttoGes
        '
        Me.lbBruttoGes.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lbBruttoGes.AutoSize = True
        Me.lbBruttoGes.Name = "lbBruttoGes"
        Me.lbBruttoGes.TabIndex = 12
        Me.lbBruttoGes.Text = "n. def."
        '
        'FlowLayoutPanel2
        '
        Me.FlowLayoutPanel2.AutoSize = True
        Me.FlowLayoutPanel2.Controls.Add(Me.FlowLayoutPanel3)
        Me.FlowLayoutPanel2.Controls.Add(Me.chkSpaltenEinblenden)
        Me.FlowLayoutPanel2.Controls.Add(Me.chkEingabeOeffnen)
        Me.FlowLayoutPanel2.Controls.Add(Me.cmdFormat)
        Me.FlowLayoutPanel2.Controls.Add(Me.cmdColorDlg)
        Me.FlowLayoutPanel2.Controls.Add(Me.NumericUpDown1)
        Me.FlowLayoutPanel2.Controls.Add(Me.tbLagerErstpreis)
        Me.FlowLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        Me.FlowLayoutPanel2.Size = New System.Drawing.Size(960, 29)
        Me.FlowLayoutPanel2.TabIndex = 0
        '
        'FlowLayoutPanel3
        '
        Me.FlowLayoutPanel3.AutoSize = True
        Me.FlowLayoutPanel3.Controls.Add(Me.PicUp)
        Me.FlowLayoutPanel3.Controls.Add(Me.PicDown)
        Me.FlowLayoutPanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel3.Name = "FlowLayoutPanel3"
        Me.FlowLayoutPanel3.Size = New System.Drawing.Size(22, 29)
        Me.FlowLayoutPanel3.TabIndex = 0
        '
        'PicUp
        '
        Me.PicUp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PicUp.Image = My.Resources.Resources.PfeilUp
        Me.PicUp.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.PicUp.Name = "PicUp"
        Me.PicUp.Size = New System.Drawing.Size(16, 16)
        Me.PicUp.TabIndex = 0
        Me.PicUp.TabStop = False
        '
        'PicDown
        '
        Me.PicDown.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PicDown.Image = My.Resources.Resources.PfeilDown
        Me.PicDown.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.PicDown.Name = "PicDown"
        Me.PicDown.Size = New System.Drawing.Size(16, 16)
        Me.PicDown.TabIndex = 1
        Me.PicDown.TabStop = False
        Me.PicDown.Visible = False
        '
        'chkSpaltenEinblenden
        '
        Me.chkSpaltenEinblenden.AutoSize = True
        Me.chkSpaltenEinblenden.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.chkSpaltenEinblenden.Name = "chkSpaltenEinblenden"
        Me.chkSpaltenEinblenden.TabIndex = 1
        Me.chkSpaltenEinblenden.Text = "Alle Spalten einblenden"
        Me.chkSpaltenEinblenden.UseVisualStyleBackColor = True
        '
        'chkEingabeOeffnen
        '
        Me.chkEingabeOeffnen.AutoSize = True
        Me.chkEingabeOeffnen.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.chkEingabeOeffnen.Name = "chkEingabeOeffnen"
        Me.chkEingabeOeffnen.TabIndex = 2
        Me.chkEingabeOeffnen.Text = "Eingabe öffnen"
        Me.chkEingabeOeffnen.UseVisualStyleBackColor = True
        '
        'cmdFormat
        '
        Me.cmdFormat.Name = "cmdFormat"
        Me.cmdFormat.Size = New System.Drawing.Size(80, 23)
        Me.cmdFormat.TabIndex = 3
        Me.cmdFormat.Text = "Formatieren"
        Me.cmdFormat.UseVisualStyleBackColor = True
        '
        'cmdColorDlg
        '
        Me.cmdColorDlg.Name = "cmdColorDlg"
        Me.cmdColorDlg.Size = New System.Drawing.Size(80, 23)
        Me.cmdColorDlg.TabIndex = 4
        Me.cmdColorDlg.Text = "Farben"
        Me.cmdColorDlg.UseVisualStyleBackColor = True
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.NumericUpDown1.Minimum = New Decimal(New Integer() {6, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(40, 20)
        Me.NumericUpDown1.TabIndex = 5
        Me.NumericUpDown1.Value = New Decimal(New Integer() {8, 0, 0, 0})
        '
        'tbLagerErstpreis
        '
        Me.tbLagerErstpreis.Name = "tbLagerErstpreis"
        Me.tbLagerErstpreis.Size = New System.Drawing.Size(80, 20)
        Me.tbLagerErstpreis.TabIndex = 6
        Me.tbLagerErstpreis.Visible = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.AccentColor
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(960, 3)
        Me.Panel2.TabIndex = 3
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.AutoSize = True
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdExit)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdSave)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdAbschliessen)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdPrint)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdCopyVerbrauch)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdBerechnen)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(960, 29)
        Me.FlowLayoutPanel1.TabIndex = 4
        '
        'cmdExit
        '
        Me.cmdExit.Image = My.Resources.Resources.delete
        Me.cmdExit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(80, 23)
        Me.cmdExit.TabIndex = 0
        Me.cmdExit.Text = "Schließen"
        Me.cmdExit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Enabled = False
        Me.cmdSave.Image = My.Resources.Resources.icon_save
        Me.cmdSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(82, 23)
        Me.cmdSave.TabIndex = 1
        Me.cmdSave.Text = "Speichern"
        Me.cmdSave.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdAbschliessen
        '
        Me.cmdAbschliessen.Name = "cmdAbschliessen"
        Me.cmdAbschliessen.Size = New System.Drawing.Size(90, 23)
        Me.cmdAbschliessen.TabIndex = 2
        Me.cmdAbschliessen.Text = "Abschließen"
        Me.cmdAbschliessen.UseVisualStyleBackColor = True
        '
        'cmdPrint
        '
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(80, 23)
        Me.cmdPrint.TabIndex = 3
        Me.cmdPrint.Text = "Drucken"
        Me.cmdPrint.UseVisualStyleBackColor = True
        '
        'cmdCopyVerbrauch
        '
        Me.cmdCopyVerbrauch.Name = "cmdCopyVerbrauch"
        Me.cmdCopyVerbrauch.Size = New System.Drawing.Size(130, 23)
        Me.cmdCopyVerbrauch.TabIndex = 4
        Me.cmdCopyVerbrauch.Text = "Verbrauch übertragen"
        Me.cmdCopyVerbrauch.UseVisualStyleBackColor = True
        '
        'cmdBerechnen
        '
        Me.cmdBerechnen.Name = "cmdBerechnen"
        Me.cmdBerechnen.Size = New System.Drawing.Size(130, 23)
        Me.cmdBerechnen.TabIndex = 5
        Me.cmdBerechnen.Text = "Artikel aufsummieren"
        Me.cmdBerechnen.UseVisualStyleBackColor = True
        '
        'cms
        '
        Me.cms.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmsVerbrauchBerrechnen})
        Me.cms.Name = "cms"
        Me.cms.Size = New System.Drawing.Size(180, 26)
        '
        'cmsVerbrauchBerrechnen
        '
        Me.cmsVerbrauchBerrechnen.Name = "cmsVerbrauchBerrechnen"
        Me.cmsVerbrauchBerrechnen.Size = New System.Drawing.Size(179, 22)
        Me.cmsVerbrauchBerrechnen.Text = "Verbrauch berechnen"
        '
        'errPro
        '
        Me.errPro.ContainerControl = Me
        '
        'FVerbrauchEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.lbUeberschrift)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Name = "FVerbrauchEdit"
        Me.Size = New System.Drawing.Size(960, 590)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.tpStamm.ResumeLayout(False)
        Me.tpStamm.PerformLayout()
        Me.FlowLayoutPanel4.ResumeLayout(False)
        Me.FlowLayoutPanel4.PerformLayout()
        Me.FlowLayoutPanel5.ResumeLayout(False)
        Me.FlowLayoutPanel5.PerformLayout()
        Me.FlowLayoutPanel6.ResumeLayout(False)
        Me.FlowLayoutPanel6.PerformLayout()
        CType(Me.dgVerbrauch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpDetail.ResumeLayout(False)
        Me.tpDetail.PerformLayout()
        Me.FlowLayoutPanel2.ResumeLayout(False)
        Me.FlowLayoutPanel2.PerformLayout()
        Me.FlowLayoutPanel3.ResumeLayout(False)
        CType(Me.PicUp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.cms.ResumeLayout(False)
        CType(Me.errPro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub


    Friend WithEvents lbUeberschrift As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents tpStamm As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lbTarif As System.Windows.Forms.Label
    Friend WithEvents cbEnergieversorger As System.Windows.Forms.ComboBox
    Friend WithEvents tbZeitraumVon As System.Windows.Forms.TextBox
    Friend WithEvents tbZeitraumBis As System.Windows.Forms.TextBox
    Friend WithEvents tbTag As System.Windows.Forms.TextBox
    Friend WithEvents tbMonat As System.Windows.Forms.TextBox
    Friend WithEvents tbPeriode As System.Windows.Forms.TextBox
    Friend WithEvents tbAnmerkung As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents dtp1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents lbWiso As System.Windows.Forms.Label
    Friend WithEvents tpDetail As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lbMenge As System.Windows.Forms.Label
    Friend WithEvents lbPreis As System.Windows.Forms.Label
    Friend WithEvents lbNettobetrag As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents lbMwst As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lbMengeBrutto As System.Windows.Forms.Label
    Friend WithEvents lbBruttoPreis As System.Windows.Forms.Label
    Friend WithEvents lbBruttoGes As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents errPro As System.Windows.Forms.ErrorProvider
    Friend WithEvents cmdFormat As System.Windows.Forms.Button
    Friend WithEvents chkEingabeOeffnen As System.Windows.Forms.CheckBox
    Friend WithEvents cms As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmsVerbrauchBerrechnen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkSpaltenEinblenden As System.Windows.Forms.CheckBox
    Friend WithEvents dgVerbrauch As TORTERIO.TORTERIO_DataGridView
    Friend WithEvents tbLagerErstpreis As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents cmdColorDlg As System.Windows.Forms.Button
    Friend WithEvents lbZaehler As System.Windows.Forms.Label
    Friend WithEvents cmdPrint As System.Windows.Forms.Button
    Friend WithEvents prnDoc As System.Drawing.Printing.PrintDocument
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents cmdCopyVerbrauch As System.Windows.Forms.Button
    Friend WithEvents cmdBerechnen As System.Windows.Forms.Button
    Friend WithEvents llbTarif As System.Windows.Forms.LinkLabel
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents FlowLayoutPanel2 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
End Class
