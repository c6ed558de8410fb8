<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class EMMain
    Inherits TORTERIO.PlugInLib.AbstractPlugInUC

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DefaultTheme1 As TORTERIO.TORTERIO_Theming.Themes.DefaultTheme = New TORTERIO.TORTERIO_Theming.Themes.DefaultTheme()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EMMain))
        Me.panTop = New System.Windows.Forms.Panel()
        Me.cmdDummy = New System.Windows.Forms.Button()
        Me.cmdPoolUC = New System.Windows.Forms.Button()
        Me.cmdPool = New System.Windows.Forms.Button()
        Me.cmdReport = New System.Windows.Forms.Button()
        Me.panMain = New System.Windows.Forms.Panel()
        Me.panBrand = New System.Windows.Forms.Panel()
        Me.splMain = New System.Windows.Forms.SplitContainer()
        Me.trv1 = New TORTERIO.TORTERIO_TreeView()
        Me.imgDataTree32 = New System.Windows.Forms.ImageList(Me.components)
        Me.splEBB = New System.Windows.Forms.SplitContainer()
        Me.panHTrim_Filter = New System.Windows.Forms.Panel()
        Me.cmnuSelect = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuSelectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeselectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuBrs = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.add_brandschutz = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdVerwaltung = New System.Windows.Forms.Button()
        Me.cmsVerwaltung = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuBereiche = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuDelArtikel = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuDelTarife = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnAnlegenPreise = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiImportStatistics = New System.Windows.Forms.ToolStripMenuItem()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnPreisCalc = New System.Windows.Forms.Button()
        Me.panTop.SuspendLayout()
        Me.panMain.SuspendLayout()
        Me.panBrand.SuspendLayout()
        CType(Me.splMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splMain.Panel1.SuspendLayout()
        Me.splMain.Panel2.SuspendLayout()
        Me.splMain.SuspendLayout()
        CType(Me.splEBB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splEBB.SuspendLayout()
        Me.cmnuSelect.SuspendLayout()
        Me.cmnuBrs.SuspendLayout()
        Me.cmsVerwaltung.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'panTop
        '
        Me.panTop.BackColor = System.Drawing.SystemColors.Window
        Me.panTop.Controls.Add(Me.cmdDummy)
        Me.panTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.panTop.Location = New System.Drawing.Point(0, 0)
        Me.panTop.Margin = New System.Windows.Forms.Padding(4)
        Me.panTop.Name = "panTop"
        Me.panTop.Size = New System.Drawing.Size(1228, 74)
        Me.panTop.TabIndex = 0
        '
        'cmdDummy
        '
        Me.cmdDummy.Location = New System.Drawing.Point(2667, 2462)
        Me.cmdDummy.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdDummy.Name = "cmdDummy"
        Me.cmdDummy.Size = New System.Drawing.Size(81, 25)
        Me.cmdDummy.TabIndex = 51
        Me.cmdDummy.Text = "Button1"
        Me.cmdDummy.UseVisualStyleBackColor = True
        '
        'cmdPoolUC
        '
        Me.cmdPoolUC.Location = New System.Drawing.Point(0, 81)
        Me.cmdPoolUC.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdPoolUC.Name = "cmdPoolUC"
        Me.cmdPoolUC.Size = New System.Drawing.Size(303, 28)
        Me.cmdPoolUC.TabIndex = 50
        Me.cmdPoolUC.Text = "EBB-Gebäudepool (im aktuellen Fenster)"
        Me.cmdPoolUC.UseVisualStyleBackColor = True
        '
        'cmdPool
        '
        Me.cmdPool.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPool.Location = New System.Drawing.Point(540, 4)
        Me.cmdPool.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdPool.Name = "cmdPool"
        Me.cmdPool.Size = New System.Drawing.Size(276, 28)
        Me.cmdPool.TabIndex = 50
        Me.cmdPool.Text = "EBB-Gebäudepool (neues Fenster)"
        Me.cmdPool.UseVisualStyleBackColor = True
        '
        'cmdReport
        '
        Me.cmdReport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdReport.Location = New System.Drawing.Point(432, 4)
        Me.cmdReport.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdReport.Name = "cmdReport"
        Me.cmdReport.Size = New System.Drawing.Size(100, 28)
        Me.cmdReport.TabIndex = 49
        Me.cmdReport.Text = "Berichte"
        Me.cmdReport.UseVisualStyleBackColor = True
        Me.cmdReport.Visible = False
        '
        'panMain
        '
        Me.panMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panMain.Controls.Add(Me.panBrand)
        Me.panMain.Location = New System.Drawing.Point(4, 117)
        Me.panMain.Margin = New System.Windows.Forms.Padding(4)
        Me.panMain.Name = "panMain"
        Me.panMain.Size = New System.Drawing.Size(1220, 420)
        Me.panMain.TabIndex = 7
        '
        'panBrand
        '
        Me.panBrand.Controls.Add(Me.splMain)
        Me.panBrand.Controls.Add(Me.panHTrim_Filter)
        Me.panBrand.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panBrand.Location = New System.Drawing.Point(0, 0)
        Me.panBrand.Margin = New System.Windows.Forms.Padding(4)
        Me.panBrand.Name = "panBrand"
        Me.panBrand.Size = New System.Drawing.Size(1220, 420)
        Me.panBrand.TabIndex = 49
        '
        'splMain
        '
        Me.splMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splMain.Location = New System.Drawing.Point(0, 0)
        Me.splMain.Margin = New System.Windows.Forms.Padding(4)
        Me.splMain.Name = "splMain"
        '
        'splMain.Panel1
        '
        Me.splMain.Panel1.Controls.Add(Me.trv1)
        '
        'splMain.Panel2
        '
        Me.splMain.Panel2.Controls.Add(Me.splEBB)
        Me.splMain.Size = New System.Drawing.Size(1220, 420)
        Me.splMain.SplitterDistance = 314
        Me.splMain.SplitterWidth = 5
        Me.splMain.TabIndex = 49
        '
        'trv1
        '
        Me.trv1.BackColor = System.Drawing.Color.White
        Me.trv1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.trv1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trv1.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.trv1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.trv1.FullRowSelect = True
        Me.trv1.HotTracking = True
        Me.trv1.ImageIndex = 0
        Me.trv1.ImageList = Me.imgDataTree32
        Me.trv1.Location = New System.Drawing.Point(0, 0)
        Me.trv1.Margin = New System.Windows.Forms.Padding(4)
        Me.trv1.Name = "trv1"
        Me.trv1.SelectedImageIndex = 0
        Me.trv1.ShowLines = False
        Me.trv1.Size = New System.Drawing.Size(314, 420)
        Me.trv1.TabIndex = 0
        Me.trv1.Theme = DefaultTheme1
        '
        'imgDataTree32
        '
        Me.imgDataTree32.ImageStream = CType(resources.GetObject("imgDataTree32.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgDataTree32.TransparentColor = System.Drawing.Color.White
        Me.imgDataTree32.Images.SetKeyName(0, "ansicht")
        Me.imgDataTree32.Images.SetKeyName(1, "aussenpl")
        Me.imgDataTree32.Images.SetKeyName(2, "gesch")
        Me.imgDataTree32.Images.SetKeyName(3, "objekt")
        Me.imgDataTree32.Images.SetKeyName(4, "schnitt")
        Me.imgDataTree32.Images.SetKeyName(5, "hollaus")
        Me.imgDataTree32.Images.SetKeyName(6, "boxout")
        Me.imgDataTree32.Images.SetKeyName(7, "box")
        Me.imgDataTree32.Images.SetKeyName(8, "dwf_notfound")
        Me.imgDataTree32.Images.SetKeyName(9, "dir")
        Me.imgDataTree32.Images.SetKeyName(10, "filedefault")
        Me.imgDataTree32.Images.SetKeyName(11, "dwf")
        Me.imgDataTree32.Images.SetKeyName(12, "mdb")
        Me.imgDataTree32.Images.SetKeyName(13, "zip")
        Me.imgDataTree32.Images.SetKeyName(14, "pic")
        Me.imgDataTree32.Images.SetKeyName(15, "doc")
        Me.imgDataTree32.Images.SetKeyName(16, "dwg")
        Me.imgDataTree32.Images.SetKeyName(17, "pdf")
        Me.imgDataTree32.Images.SetKeyName(18, "txt")
        Me.imgDataTree32.Images.SetKeyName(19, "xls")
        Me.imgDataTree32.Images.SetKeyName(20, "GBMP")
        Me.imgDataTree32.Images.SetKeyName(21, "lieg")
        Me.imgDataTree32.Images.SetKeyName(22, "land")
        Me.imgDataTree32.Images.SetKeyName(23, "lieg_ix")
        Me.imgDataTree32.Images.SetKeyName(24, "abort")
        Me.imgDataTree32.Images.SetKeyName(25, "refresh.bmp")
        Me.imgDataTree32.Images.SetKeyName(26, "16_1.gif")
        Me.imgDataTree32.Images.SetKeyName(27, "16_2.gif")
        Me.imgDataTree32.Images.SetKeyName(28, "16_3.gif")
        Me.imgDataTree32.Images.SetKeyName(29, "16_10.gif")
        Me.imgDataTree32.Images.SetKeyName(30, "16_20.gif")
        Me.imgDataTree32.Images.SetKeyName(31, "16_30.gif")
        '
        'splEBB
        '
        Me.splEBB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splEBB.Location = New System.Drawing.Point(0, 0)
        Me.splEBB.Margin = New System.Windows.Forms.Padding(4)
        Me.splEBB.Name = "splEBB"
        Me.splEBB.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.splEBB.Size = New System.Drawing.Size(901, 420)
        Me.splEBB.SplitterDistance = 221
        Me.splEBB.SplitterWidth = 5
        Me.splEBB.TabIndex = 0
        '
        'panHTrim_Filter
        '
        Me.panHTrim_Filter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panHTrim_Filter.BackColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.panHTrim_Filter.Location = New System.Drawing.Point(4, 4)
        Me.panHTrim_Filter.Margin = New System.Windows.Forms.Padding(4)
        Me.panHTrim_Filter.Name = "panHTrim_Filter"
        Me.panHTrim_Filter.Size = New System.Drawing.Size(1212, 4)
        Me.panHTrim_Filter.TabIndex = 48
        '
        'cmnuSelect
        '
        Me.cmnuSelect.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmnuSelect.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSelectAll, Me.mnuDeselectAll})
        Me.cmnuSelect.Name = "cmnuAreaSel"
        Me.cmnuSelect.Size = New System.Drawing.Size(189, 52)
        '
        'mnuSelectAll
        '
        Me.mnuSelectAll.Name = "mnuSelectAll"
        Me.mnuSelectAll.Size = New System.Drawing.Size(188, 24)
        Me.mnuSelectAll.Text = "Alle auswählen"
        '
        'mnuDeselectAll
        '
        Me.mnuDeselectAll.Name = "mnuDeselectAll"
        Me.mnuDeselectAll.Size = New System.Drawing.Size(188, 24)
        Me.mnuDeselectAll.Text = "Keine auswählen"
        '
        'cmnuBrs
        '
        Me.cmnuBrs.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmnuBrs.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.add_brandschutz})
        Me.cmnuBrs.Name = "ContextMenuStrip1"
        Me.cmnuBrs.Size = New System.Drawing.Size(155, 28)
        '
        'add_brandschutz
        '
        Me.add_brandschutz.Name = "add_brandschutz"
        Me.add_brandschutz.Size = New System.Drawing.Size(154, 24)
        Me.add_brandschutz.Text = "Hinzufügen"
        '
        'cmdVerwaltung
        '
        Me.cmdVerwaltung.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdVerwaltung.ContextMenuStrip = Me.cmsVerwaltung
        Me.cmdVerwaltung.Location = New System.Drawing.Point(324, 4)
        Me.cmdVerwaltung.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdVerwaltung.Name = "cmdVerwaltung"
        Me.cmdVerwaltung.Size = New System.Drawing.Size(100, 28)
        Me.cmdVerwaltung.TabIndex = 51
        Me.cmdVerwaltung.Text = "Verwaltung"
        Me.cmdVerwaltung.UseVisualStyleBackColor = True
        '
        'cmsVerwaltung
        '
        Me.cmsVerwaltung.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmsVerwaltung.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuBereiche, Me.cmnuDelArtikel, Me.cmnuDelTarife, Me.cmnAnlegenPreise, Me.tsmiImportStatistics})
        Me.cmsVerwaltung.Name = "cmsVerwaltung"
        Me.cmsVerwaltung.Size = New System.Drawing.Size(392, 124)
        '
        'cmnuBereiche
        '
        Me.cmnuBereiche.Enabled = False
        Me.cmnuBereiche.Name = "cmnuBereiche"
        Me.cmnuBereiche.Size = New System.Drawing.Size(391, 24)
        Me.cmnuBereiche.Text = "Aufteilung der Bereiche"
        '
        'cmnuDelArtikel
        '
        Me.cmnuDelArtikel.Enabled = False
        Me.cmnuDelArtikel.Name = "cmnuDelArtikel"
        Me.cmnuDelArtikel.Size = New System.Drawing.Size(391, 24)
        Me.cmnuDelArtikel.Text = "Löschen der Artikel die nicht verwendet werden"
        '
        'cmnuDelTarife
        '
        Me.cmnuDelTarife.Enabled = False
        Me.cmnuDelTarife.Name = "cmnuDelTarife"
        Me.cmnuDelTarife.Size = New System.Drawing.Size(391, 24)
        Me.cmnuDelTarife.Text = "Löschen der Tarife die nicht vewendet werden"
        '
        'cmnAnlegenPreise
        '
        Me.cmnAnlegenPreise.Enabled = False
        Me.cmnAnlegenPreise.Name = "cmnAnlegenPreise"
        Me.cmnAnlegenPreise.Size = New System.Drawing.Size(391, 24)
        Me.cmnAnlegenPreise.Text = "Anlegen der Preise"
        '
        'tsmiImportStatistics
        '
        Me.tsmiImportStatistics.Name = "tsmiImportStatistics"
        Me.tsmiImportStatistics.Size = New System.Drawing.Size(391, 24)
        Me.tsmiImportStatistics.Text = "Lastdaten importieren"
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdPool)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdReport)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdVerwaltung)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnPreisCalc)
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(408, 78)
        Me.FlowLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(820, 36)
        Me.FlowLayoutPanel1.TabIndex = 52
        '
        'btnPreisCalc
        '
        Me.btnPreisCalc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPreisCalc.ContextMenuStrip = Me.cmsVerwaltung
        Me.btnPreisCalc.Location = New System.Drawing.Point(159, 4)
        Me.btnPreisCalc.Margin = New System.Windows.Forms.Padding(4)
        Me.btnPreisCalc.Name = "btnPreisCalc"
        Me.btnPreisCalc.Size = New System.Drawing.Size(157, 28)
        Me.btnPreisCalc.TabIndex = 52
        Me.btnPreisCalc.Text = "Preise nachziehen"
        Me.btnPreisCalc.UseVisualStyleBackColor = True
        '
        'EMMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.panTop)
        Me.Controls.Add(Me.panMain)
        Me.Controls.Add(Me.cmdPoolUC)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "EMMain"
        Me.Size = New System.Drawing.Size(1228, 540)
        Me.panTop.ResumeLayout(False)
        Me.panMain.ResumeLayout(False)
        Me.panBrand.ResumeLayout(False)
        Me.splMain.Panel1.ResumeLayout(False)
        Me.splMain.Panel2.ResumeLayout(False)
        CType(Me.splMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splMain.ResumeLayout(False)
        CType(Me.splEBB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splEBB.ResumeLayout(False)
        Me.cmnuSelect.ResumeLayout(False)
        Me.cmnuBrs.ResumeLayout(False)
        Me.cmsVerwaltung.ResumeLayout(False)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents panTop As System.Windows.Forms.Panel
    Friend WithEvents panMain As System.Windows.Forms.Panel
    Friend WithEvents cmnuBrs As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents add_brandschutz As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents panHTrim_Filter As System.Windows.Forms.Panel
    Friend WithEvents cmnuSelect As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuSelectAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDeselectAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents panBrand As System.Windows.Forms.Panel
    Friend WithEvents cmdReport As System.Windows.Forms.Button
    Friend WithEvents splMain As System.Windows.Forms.SplitContainer
    Friend WithEvents cmdPool As System.Windows.Forms.Button
    Friend WithEvents cmdPoolUC As System.Windows.Forms.Button
    Friend WithEvents splEBB As System.Windows.Forms.SplitContainer
    Friend WithEvents cmdDummy As System.Windows.Forms.Button
    Friend WithEvents cmdVerwaltung As System.Windows.Forms.Button
    Friend WithEvents cmsVerwaltung As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnuBereiche As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuDelArtikel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuDelTarife As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnAnlegenPreise As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiImportStatistics As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents trv1 As TORTERIO.TORTERIO_TreeView
    Friend WithEvents imgDataTree32 As System.Windows.Forms.ImageList
    Friend WithEvents btnPreisCalc As System.Windows.Forms.Button
End Class
