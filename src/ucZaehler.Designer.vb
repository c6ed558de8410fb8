<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucZaehler
    Inherits GarlaRen.NavControl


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
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucZaehler))
        Me.panZaehler = New System.Windows.Forms.Panel()
        Me.cmdMassnahmen = New System.Windows.Forms.Button()
        Me.FlowLayoutPanel3 = New System.Windows.Forms.FlowLayoutPanel()
        Me.DataGridFilterBox1 = New TORTERIO.DataGridFilterBox()
        Me.dgZaehler = New TORTERIO.TORTERIO_DataGridView()
        Me.lbAnzahl = New System.Windows.Forms.Label()
        Me.splDG = New System.Windows.Forms.SplitContainer()
        Me.dgReport = New TORTERIO.TORTERIO_DataGridView()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.cmdSave2 = New System.Windows.Forms.Button()
        Me.cmdPrintZaehler = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.cmdReportEJ = New System.Windows.Forms.Button()
        Me.cmdReportEKZ = New System.Windows.Forms.Button()
        Me.cmdReportPVAExcel = New System.Windows.Forms.Button()
        Me.cmdZaehleruebersichtErfassungs = New System.Windows.Forms.Button()
        Me.cmdPrint = New System.Windows.Forms.Button()
        Me.tbStartjahr = New System.Windows.Forms.TextBox()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cbGruppe = New System.Windows.Forms.ComboBox()
        Me.cmdAdd = New System.Windows.Forms.Button()
        Me.chkInaktive = New System.Windows.Forms.CheckBox()
        Me.lbueberschrift = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tbZaehlerbez = New System.Windows.Forms.TextBox()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.panMain = New GarlaRen.CustomPanel()
        Me.prndoc = New System.Drawing.Printing.PrintDocument()
        Me.PD1 = New System.Drawing.Printing.PrintDocument()
        Me.panZaehler.SuspendLayout()
        Me.FlowLayoutPanel3.SuspendLayout()
        CType(Me.dgZaehler, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.splDG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splDG.Panel1.SuspendLayout()
        Me.splDG.Panel2.SuspendLayout()
        Me.splDG.SuspendLayout()
        CType(Me.dgReport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.FlowLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.panMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'panZaehler
        '
        Me.panZaehler.BackColor = System.Drawing.Color.White
        Me.panZaehler.Controls.Add(Me.cmdMassnahmen)
        Me.panZaehler.Controls.Add(Me.FlowLayoutPanel3)
        Me.panZaehler.Controls.Add(Me.splDG)
        Me.panZaehler.Controls.Add(Me.FlowLayoutPanel1)
        Me.panZaehler.Controls.Add(Me.Label5)
        Me.panZaehler.Controls.Add(Me.GroupBox1)
        Me.panZaehler.Controls.Add(Me.tbStartjahr)
        Me.panZaehler.Controls.Add(Me.LinkLabel1)
        Me.panZaehler.Controls.Add(Me.Label2)
        Me.panZaehler.Controls.Add(Me.Panel3)
        Me.panZaehler.Controls.Add(Me.Label3)
        Me.panZaehler.Controls.Add(Me.TextBox1)
        Me.panZaehler.Controls.Add(Me.Label4)
        Me.panZaehler.Controls.Add(Me.cbGruppe)
        Me.panZaehler.Controls.Add(Me.cmdAdd)
        Me.panZaehler.Controls.Add(Me.chkInaktive)
        Me.panZaehler.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panZaehler.Location = New System.Drawing.Point(0, 0)
        Me.panZaehler.Name = "panZaehler"
        Me.panZaehler.Size = New System.Drawing.Size(1062, 498)
        Me.panZaehler.TabIndex = 0
        '
        'cmdMassnahmen
        '
        Me.cmdMassnahmen.Location = New System.Drawing.Point(560, 30)
        Me.cmdMassnahmen.Name = "cmdMassnahmen"
        Me.cmdMassnahmen.Size = New System.Drawing.Size(91, 24)
        Me.cmdMassnahmen.TabIndex = 135
        Me.cmdMassnahmen.Text = "Maßnahmen"
        Me.cmdMassnahmen.UseVisualStyleBackColor = True
        '
        'FlowLayoutPanel3
        '
        Me.FlowLayoutPanel3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel3.Controls.Add(Me.DataGridFilterBox1)
        Me.FlowLayoutPanel3.Controls.Add(Me.lbAnzahl)
        Me.FlowLayoutPanel3.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.FlowLayoutPanel3.Location = New System.Drawing.Point(747, 30)
        Me.FlowLayoutPanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel3.Name = "FlowLayoutPanel3"
        Me.FlowLayoutPanel3.Size = New System.Drawing.Size(306, 24)
        Me.FlowLayoutPanel3.TabIndex = 13
        '
        'DataGridFilterBox1
        '
        Me.DataGridFilterBox1.Datagrid = Me.dgZaehler
        Me.DataGridFilterBox1.ExcludeColumns = New String(-1) {}
        Me.DataGridFilterBox1.FilterDelay = 250
        Me.DataGridFilterBox1.FilterLabel = Me.lbAnzahl
        Me.DataGridFilterBox1.FilterPrefix = Nothing
        Me.DataGridFilterBox1.FilterPrefixOr = False
        Me.DataGridFilterBox1.Location = New System.Drawing.Point(109, 0)
        Me.DataGridFilterBox1.ManualFilter = Nothing
        Me.DataGridFilterBox1.ManualFilterOr = False
        Me.DataGridFilterBox1.Margin = New System.Windows.Forms.Padding(0)
        Me.DataGridFilterBox1.MinimumSize = New System.Drawing.Size(0, 22)
        Me.DataGridFilterBox1.Name = "DataGridFilterBox1"
        Me.DataGridFilterBox1.SetFiltertext = ""
        Me.DataGridFilterBox1.Size = New System.Drawing.Size(197, 22)
        Me.DataGridFilterBox1.TabIndex = 0
        '
        'dgZaehler
        '
        Me.dgZaehler.AllowUserToAddRows = False
        Me.dgZaehler.AllowUserToDeleteRows = False
        Me.dgZaehler.AllowUserToResizeRows = False
        DataGridViewCellStyle11.BackColor = System.Drawing.Color.Cornsilk
        Me.dgZaehler.BackgroundColor = System.Drawing.Color.White
        Me.dgZaehler.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(151, Byte), Integer))
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(151, Byte), Integer))
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgZaehler.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.Color.Khaki
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgZaehler.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgZaehler.EnableHeadersVisualStyles = False
        Me.dgZaehler.Location = New System.Drawing.Point(0, 0)
        Me.dgZaehler.Margin = New System.Windows.Forms.Padding(0)
        Me.dgZaehler.MultiSelect = False
        Me.dgZaehler.Name = "dgZaehler"
        Me.dgZaehler.RowHeadersWidth = 25
        Me.dgZaehler.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgZaehler.ShowEditingIcon = False
        Me.dgZaehler.Size = New System.Drawing.Size(1047, 359)
        Me.dgZaehler.TabIndex = 12
        '
        'lbAnzahl
        '
        Me.lbAnzahl.AutoSize = True
        Me.lbAnzahl.Location = New System.Drawing.Point(187, 28)
        Me.lbAnzahl.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.lbAnzahl.Name = "lbAnzahl"
        Me.lbAnzahl.Size = New System.Drawing.Size(116, 13)
        Me.lbAnzahl.TabIndex = 1
        Me.lbAnzahl.Text = "keine Daten gefunden!"
        '
        'splDG
        '
        Me.splDG.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.splDG.Location = New System.Drawing.Point(6, 69)
        Me.splDG.Name = "splDG"
        Me.splDG.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splDG.Panel1
        '
        Me.splDG.Panel1.Controls.Add(Me.dgZaehler)
        '
        'splDG.Panel2
        '
        Me.splDG.Panel2.Controls.Add(Me.dgReport)
        Me.splDG.Panel2Collapsed = True
        Me.splDG.Size = New System.Drawing.Size(1047, 359)
        Me.splDG.SplitterDistance = 175
        Me.splDG.TabIndex = 134
        '
        'dgReport
        '
        Me.dgReport.AllowUserToAddRows = False
        Me.dgReport.AllowUserToDeleteRows = False
        Me.dgReport.AllowUserToResizeRows = False
        DataGridViewCellStyle10.BackColor = System.Drawing.Color.Cornsilk
        Me.dgReport.BackgroundColor = System.Drawing.Color.White
        Me.dgReport.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle13.BackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(151, Byte), Integer))
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle13.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(151, Byte), Integer))
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgReport.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle17.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle17.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle17.SelectionBackColor = System.Drawing.Color.Khaki
        DataGridViewCellStyle17.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle17.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgReport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgReport.EnableHeadersVisualStyles = False
        Me.dgReport.Location = New System.Drawing.Point(0, 0)
        Me.dgReport.Margin = New System.Windows.Forms.Padding(0)
        Me.dgReport.MultiSelect = False
        Me.dgReport.Name = "dgReport"
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle18.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle18.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle18.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle18.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle18.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle18.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgReport.RowHeadersWidth = 15
        Me.dgReport.RowTemplate.Height = 15
        Me.dgReport.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgReport.ShowEditingIcon = False
        Me.dgReport.Size = New System.Drawing.Size(150, 46)
        Me.dgReport.TabIndex = 113
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdSave2)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdPrintZaehler)
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(853, 459)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(200, 28)
        Me.FlowLayoutPanel1.TabIndex = 132
        '
        'cmdSave2
        '
        Me.cmdSave2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSave2.Enabled = False
        Me.cmdSave2.Location = New System.Drawing.Point(117, 3)
        Me.cmdSave2.Name = "cmdSave2"
        Me.cmdSave2.Size = New System.Drawing.Size(80, 23)
        Me.cmdSave2.TabIndex = 11
        Me.cmdSave2.Text = "Speichern"
        Me.cmdSave2.UseVisualStyleBackColor = True
        '
        'cmdPrintZaehler
        '
        Me.cmdPrintZaehler.Image = CType(resources.GetObject("cmdPrintZaehler.Image"), System.Drawing.Image)
        Me.cmdPrintZaehler.Location = New System.Drawing.Point(64, 3)
        Me.cmdPrintZaehler.Name = "cmdPrintZaehler"
        Me.cmdPrintZaehler.Size = New System.Drawing.Size(47, 23)
        Me.cmdPrintZaehler.TabIndex = 12
        Me.cmdPrintZaehler.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(983, 6)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(27, 13)
        Me.Label5.TabIndex = 130
        Me.Label5.Text = "Jahr"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.FlowLayoutPanel2)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 434)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(841, 59)
        Me.GroupBox1.TabIndex = 133
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Berichte"
        '
        'FlowLayoutPanel2
        '
        Me.FlowLayoutPanel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel2.Controls.Add(Me.cmdReportEJ)
        Me.FlowLayoutPanel2.Controls.Add(Me.cmdReportEKZ)
        Me.FlowLayoutPanel2.Controls.Add(Me.cmdReportPVAExcel)
        Me.FlowLayoutPanel2.Controls.Add(Me.cmdZaehleruebersichtErfassungs)
        Me.FlowLayoutPanel2.Controls.Add(Me.cmdPrint)
        Me.FlowLayoutPanel2.Location = New System.Drawing.Point(6, 22)
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        Me.FlowLayoutPanel2.Size = New System.Drawing.Size(829, 31)
        Me.FlowLayoutPanel2.TabIndex = 133
        '
        'cmdReportEJ
        '
        Me.cmdReportEJ.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdReportEJ.Location = New System.Drawing.Point(3, 3)
        Me.cmdReportEJ.Name = "cmdReportEJ"
        Me.cmdReportEJ.Size = New System.Drawing.Size(100, 23)
        Me.cmdReportEJ.TabIndex = 124
        Me.cmdReportEJ.Text = "Erfassungsjahre"
        Me.cmdReportEJ.UseVisualStyleBackColor = True
        '
        'cmdReportEKZ
        '
        Me.cmdReportEKZ.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdReportEKZ.Location = New System.Drawing.Point(109, 3)
        Me.cmdReportEKZ.Name = "cmdReportEKZ"
        Me.cmdReportEKZ.Size = New System.Drawing.Size(50, 23)
        Me.cmdReportEKZ.TabIndex = 125
        Me.cmdReportEKZ.Text = "EKZ"
        Me.cmdReportEKZ.UseVisualStyleBackColor = True
        '
        'cmdReportPVAExcel
        '
        Me.cmdReportPVAExcel.Location = New System.Drawing.Point(165, 3)
        Me.cmdReportPVAExcel.Name = "cmdReportPVAExcel"
        Me.cmdReportPVAExcel.Size = New System.Drawing.Size(83, 23)
        Me.cmdReportPVAExcel.TabIndex = 132
        Me.cmdReportPVAExcel.Text = "EKZ (Excel)"
        Me.cmdReportPVAExcel.UseVisualStyleBackColor = True
        '
        'cmdZaehleruebersichtErfassungs
        '
        Me.cmdZaehleruebersichtErfassungs.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdZaehleruebersichtErfassungs.Location = New System.Drawing.Point(254, 3)
        Me.cmdZaehleruebersichtErfassungs.Name = "cmdZaehleruebersichtErfassungs"
        Me.cmdZaehleruebersichtErfassungs.Size = New System.Drawing.Size(114, 23)
        Me.cmdZaehleruebersichtErfassungs.TabIndex = 131
        Me.cmdZaehleruebersichtErfassungs.Text = "Schnelle Übersicht Erfassungsjahre"
        Me.cmdZaehleruebersichtErfassungs.UseVisualStyleBackColor = True
        '
        'cmdPrint
        '
        Me.cmdPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdPrint.Location = New System.Drawing.Point(374, 3)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(113, 23)
        Me.cmdPrint.TabIndex = 128
        Me.cmdPrint.Text = "print dgv"
        Me.cmdPrint.UseVisualStyleBackColor = True
        Me.cmdPrint.Visible = False
        '
        'tbStartjahr
        '
        Me.tbStartjahr.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbStartjahr.Location = New System.Drawing.Point(1014, 3)
        Me.tbStartjahr.MaxLength = 4
        Me.tbStartjahr.Name = "tbStartjahr"
        Me.tbStartjahr.Size = New System.Drawing.Size(39, 20)
        Me.tbStartjahr.TabIndex = 129
        Me.tbStartjahr.Text = "1994"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(744, 6)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(117, 13)
        Me.LinkLabel1.TabIndex = 127
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Dokumente hinzufügen"
        Me.LinkLabel1.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 4)
        Me.Label2.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 19)
        Me.Label2.TabIndex = 114
        Me.Label2.Text = "Zähler"
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.AccentColor
        Me.Panel3.Location = New System.Drawing.Point(3, 60)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(1050, 3)
        Me.Panel3.TabIndex = 115
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(17, 34)
        Me.Label3.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(98, 13)
        Me.Label3.TabIndex = 119
        Me.Label3.Text = "Zählerbezeichnung"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(121, 31)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(139, 20)
        Me.TextBox1.TabIndex = 120
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(266, 34)
        Me.Label4.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(42, 13)
        Me.Label4.TabIndex = 118
        Me.Label4.Text = "Gruppe"
        '
        'cbGruppe
        '
        Me.cbGruppe.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbGruppe.FormattingEnabled = True
        Me.cbGruppe.Location = New System.Drawing.Point(314, 31)
        Me.cbGruppe.Name = "cbGruppe"
        Me.cbGruppe.Size = New System.Drawing.Size(159, 21)
        Me.cbGruppe.TabIndex = 121
        '
        'cmdAdd
        '
        Me.cmdAdd.Location = New System.Drawing.Point(479, 30)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(75, 24)
        Me.cmdAdd.TabIndex = 122
        Me.cmdAdd.Text = "hinzufügen"
        Me.cmdAdd.UseVisualStyleBackColor = True
        '
        'chkInaktive
        '
        Me.chkInaktive.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkInaktive.AutoSize = True
        Me.chkInaktive.Location = New System.Drawing.Point(867, 5)
        Me.chkInaktive.Name = "chkInaktive"
        Me.chkInaktive.Size = New System.Drawing.Size(110, 17)
        Me.chkInaktive.TabIndex = 123
        Me.chkInaktive.Text = "Inaktive anzeigen"
        Me.chkInaktive.UseVisualStyleBackColor = True
        '
        'lbueberschrift
        '
        Me.lbueberschrift.AutoSize = True
        Me.lbueberschrift.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbueberschrift.Location = New System.Drawing.Point(-147, -95)
        Me.lbueberschrift.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.lbueberschrift.Name = "lbueberschrift"
        Me.lbueberschrift.Size = New System.Drawing.Size(56, 19)
        Me.lbueberschrift.TabIndex = 114
        Me.lbueberschrift.Text = "Zähler"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(-138, -65)
        Me.Label1.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(98, 13)
        Me.Label1.TabIndex = 119
        Me.Label1.Text = "Zählerbezeichnung"
        '
        'tbZaehlerbez
        '
        Me.tbZaehlerbez.Location = New System.Drawing.Point(-34, -68)
        Me.tbZaehlerbez.Name = "tbZaehlerbez"
        Me.tbZaehlerbez.Size = New System.Drawing.Size(139, 20)
        Me.tbZaehlerbez.TabIndex = 120
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.cmdSave, 0, 0)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(200, 100)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'cmdSave
        '
        Me.cmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSave.Enabled = False
        Me.cmdSave.Location = New System.Drawing.Point(22, 3)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(75, 21)
        Me.cmdSave.TabIndex = 11
        Me.cmdSave.Text = "Speichern"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(84, 3)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(75, 21)
        Me.cmdExit.TabIndex = 10
        Me.cmdExit.Text = "Schließen"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'panMain
        '
        Me.panMain.Controls.Add(Me.panZaehler)
        Me.panMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panMain.IsLoaded = False
        Me.panMain.Location = New System.Drawing.Point(0, 0)
        Me.panMain.Name = "panMain"
        Me.panMain.Size = New System.Drawing.Size(1062, 498)
        Me.panMain.TabIndex = 1
        '
        'ucZaehler
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.panMain)
        Me.Name = "ucZaehler"
        Me.Size = New System.Drawing.Size(1062, 498)
        Me.panZaehler.ResumeLayout(False)
        Me.panZaehler.PerformLayout()
        Me.FlowLayoutPanel3.ResumeLayout(False)
        Me.FlowLayoutPanel3.PerformLayout()
        CType(Me.dgZaehler, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splDG.Panel1.ResumeLayout(False)
        Me.splDG.Panel2.ResumeLayout(False)
        CType(Me.splDG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splDG.ResumeLayout(False)
        CType(Me.dgReport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.FlowLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.panMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents panZaehler As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents cmdSave2 As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cbGruppe As System.Windows.Forms.ComboBox
    Friend WithEvents cmdReportEKZ As System.Windows.Forms.Button
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents cmdReportEJ As System.Windows.Forms.Button
    Friend WithEvents chkInaktive As System.Windows.Forms.CheckBox
    Friend WithEvents lbueberschrift As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbZaehlerbez As System.Windows.Forms.TextBox
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents panMain As GarlaRen.CustomPanel
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents cmdPrint As System.Windows.Forms.Button
    Friend WithEvents prndoc As System.Drawing.Printing.PrintDocument
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents tbStartjahr As System.Windows.Forms.TextBox
    Friend WithEvents cmdZaehleruebersichtErfassungs As System.Windows.Forms.Button
    Friend WithEvents PD1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents cmdPrintZaehler As System.Windows.Forms.Button
    Friend WithEvents FlowLayoutPanel2 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents cmdReportPVAExcel As System.Windows.Forms.Button
    Friend WithEvents splDG As System.Windows.Forms.SplitContainer
    Friend WithEvents dgZaehler As TORTERIO.TORTERIO_DataGridView
    Friend WithEvents dgReport As TORTERIO.TORTERIO_DataGridView
    Friend WithEvents FlowLayoutPanel3 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents DataGridFilterBox1 As TORTERIO.DataGridFilterBox
    Friend WithEvents lbAnzahl As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdMassnahmen As System.Windows.Forms.Button

End Class
