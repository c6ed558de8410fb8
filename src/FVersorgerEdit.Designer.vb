<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FVersorgerEdit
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FVersorgerEdit))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.tbKundenNr = New System.Windows.Forms.TextBox()
        Me.tbFirmenname = New System.Windows.Forms.TextBox()
        Me.tbZusatz = New System.Windows.Forms.TextBox()
        Me.tbAdresse = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.tbLand = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.tbTel = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.tbFax = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.tbMobil = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.tbEmail = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cbBranche = New System.Windows.Forms.ComboBox()
        Me.pb1 = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.tbAnsprech = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.tbAnsprechAdresse = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.tbAnsprechLand = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.tbAnsprechTelefon = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.tbAnsprechFax = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.tbAnsprechMobil = New System.Windows.Forms.TextBox()
        Me.tbAnsprechEmail = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cbPlz = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.cbOrt = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cbAnsprechPLZ = New System.Windows.Forms.ComboBox()
        Me.cbAnsprechOrt = New System.Windows.Forms.ComboBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.tbGasHeizwertanpassungsfaktor = New System.Windows.Forms.TextBox()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdAbschliessen = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.dgArtikel = New TORTERIO.TORTERIO_DataGridView()
        Me.colKategorie = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colWiShort = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colWiLong = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDelete = New System.Windows.Forms.DataGridViewImageColumn()
        Me.colId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.tbArtikelnameDesVersorgers = New System.Windows.Forms.TextBox()
        Me.cbArtikelname = New System.Windows.Forms.ComboBox()
        Me.cmdHinzufuegen = New System.Windows.Forms.Button()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Error1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.pb1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        CType(Me.dgArtikel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.Error1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.SystemColors.Window
        Me.TableLayoutPanel1.ColumnCount = 5
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 114.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 54.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 83.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 315.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.tbKundenNr, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.tbFirmenname, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.tbZusatz, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.tbAdresse, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Label7, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.tbLand, 1, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.Label8, 0, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.tbTel, 1, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.Label9, 3, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.tbFax, 4, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.Label11, 0, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.tbMobil, 1, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.Label22, 3, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.tbEmail, 4, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.Label12, 0, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.cbBranche, 1, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.pb1, 3, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 12)
        Me.TableLayoutPanel1.Controls.Add(Me.Label13, 0, 13)
        Me.TableLayoutPanel1.Controls.Add(Me.tbAnsprech, 1, 13)
        Me.TableLayoutPanel1.Controls.Add(Me.Label14, 0, 14)
        Me.TableLayoutPanel1.Controls.Add(Me.tbAnsprechAdresse, 1, 14)
        Me.TableLayoutPanel1.Controls.Add(Me.Label15, 0, 15)
        Me.TableLayoutPanel1.Controls.Add(Me.tbAnsprechLand, 1, 16)
        Me.TableLayoutPanel1.Controls.Add(Me.Label17, 0, 16)
        Me.TableLayoutPanel1.Controls.Add(Me.Label18, 0, 17)
        Me.TableLayoutPanel1.Controls.Add(Me.tbAnsprechTelefon, 1, 17)
        Me.TableLayoutPanel1.Controls.Add(Me.Label19, 3, 17)
        Me.TableLayoutPanel1.Controls.Add(Me.tbAnsprechFax, 4, 17)
        Me.TableLayoutPanel1.Controls.Add(Me.Label21, 0, 18)
        Me.TableLayoutPanel1.Controls.Add(Me.tbAnsprechMobil, 1, 18)
        Me.TableLayoutPanel1.Controls.Add(Me.tbAnsprechEmail, 4, 18)
        Me.TableLayoutPanel1.Controls.Add(Me.Label20, 3, 18)
        Me.TableLayoutPanel1.Controls.Add(Me.Label10, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cbPlz, 1, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.Label16, 2, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.cbOrt, 3, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.Label6, 2, 15)
        Me.TableLayoutPanel1.Controls.Add(Me.cbAnsprechPLZ, 1, 15)
        Me.TableLayoutPanel1.Controls.Add(Me.cbAnsprechOrt, 3, 15)
        Me.TableLayoutPanel1.Controls.Add(Me.Label26, 0, 11)
        Me.TableLayoutPanel1.Controls.Add(Me.tbGasHeizwertanpassungsfaktor, 2, 11)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 19
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(721, 455)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.AccentColor
        Me.TableLayoutPanel1.SetColumnSpan(Me.Panel2, 5)
        Me.Panel2.Location = New System.Drawing.Point(3, 31)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(715, 3)
        Me.Panel2.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 43)
        Me.Label1.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(61, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Kunden-Nr."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 68)
        Me.Label2.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(69, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Firmen-Name"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 93)
        Me.Label3.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(76, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Namen-Zusatz"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 118)
        Me.Label4.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(45, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Adresse"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 143)
        Me.Label5.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(27, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "PLZ"
        '
        'tbKundenNr
        '
        Me.tbKundenNr.Location = New System.Drawing.Point(117, 41)
        Me.tbKundenNr.MaxLength = 50
        Me.tbKundenNr.Name = "tbKundenNr"
        Me.tbKundenNr.Size = New System.Drawing.Size(96, 20)
        Me.tbKundenNr.TabIndex = 8
        '
        'tbFirmenname
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.tbFirmenname, 4)
        Me.tbFirmenname.Location = New System.Drawing.Point(117, 66)
        Me.tbFirmenname.MaxLength = 50
        Me.tbFirmenname.Name = "tbFirmenname"
        Me.tbFirmenname.Size = New System.Drawing.Size(497, 20)
        Me.tbFirmenname.TabIndex = 8
        '
        'tbZusatz
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.tbZusatz, 2)
        Me.tbZusatz.Location = New System.Drawing.Point(117, 91)
        Me.tbZusatz.MaxLength = 50
        Me.tbZusatz.Name = "tbZusatz"
        Me.tbZusatz.Size = New System.Drawing.Size(188, 20)
        Me.tbZusatz.TabIndex = 8
        '
        'tbAdresse
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.tbAdresse, 3)
        Me.tbAdresse.Location = New System.Drawing.Point(117, 116)
        Me.tbAdresse.MaxLength = 50
        Me.tbAdresse.Name = "tbAdresse"
        Me.tbAdresse.Size = New System.Drawing.Size(286, 20)
        Me.tbAdresse.TabIndex = 8
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(3, 168)
        Me.Label7.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(31, 13)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "Land"
        '
        'tbLand
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.tbLand, 2)
        Me.tbLand.Location = New System.Drawing.Point(117, 166)
        Me.tbLand.MaxLength = 50
        Me.tbLand.Name = "tbLand"
        Me.tbLand.Size = New System.Drawing.Size(188, 20)
        Me.tbLand.TabIndex = 8
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(3, 193)
        Me.Label8.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(43, 13)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "Telefon"
        '
        'tbTel
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.tbTel, 2)
        Me.tbTel.Location = New System.Drawing.Point(117, 191)
        Me.tbTel.MaxLength = 50
        Me.tbTel.Name = "tbTel"
        Me.tbTel.Size = New System.Drawing.Size(188, 20)
        Me.tbTel.TabIndex = 8
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(326, 193)
        Me.Label9.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(24, 13)
        Me.Label9.TabIndex = 7
        Me.Label9.Text = "Fax"
        '
        'tbFax
        '
        Me.tbFax.Location = New System.Drawing.Point(409, 191)
        Me.tbFax.MaxLength = 50
        Me.tbFax.Name = "tbFax"
        Me.tbFax.Size = New System.Drawing.Size(205, 20)
        Me.tbFax.TabIndex = 8
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(3, 218)
        Me.Label11.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(50, 13)
        Me.Label11.TabIndex = 7
        Me.Label11.Text = "Mobil-Tel"
        '
        'tbMobil
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.tbMobil, 2)
        Me.tbMobil.Location = New System.Drawing.Point(117, 216)
        Me.tbMobil.MaxLength = 50
        Me.tbMobil.Name = "tbMobil"
        Me.tbMobil.Size = New System.Drawing.Size(188, 20)
        Me.tbMobil.TabIndex = 8
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(326, 218)
        Me.Label22.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(32, 13)
        Me.Label22.TabIndex = 7
        Me.Label22.Text = "Email"
        '
        'tbEmail
        '
        Me.tbEmail.Location = New System.Drawing.Point(409, 216)
        Me.tbEmail.MaxLength = 50
        Me.tbEmail.Name = "tbEmail"
        Me.tbEmail.Size = New System.Drawing.Size(205, 20)
        Me.tbEmail.TabIndex = 8
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(3, 243)
        Me.Label12.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(47, 13)
        Me.Label12.TabIndex = 7
        Me.Label12.Text = "Branche"
        '
        'cbBranche
        '
        Me.cbBranche.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbBranche.FormattingEnabled = True
        Me.cbBranche.Location = New System.Drawing.Point(117, 241)
        Me.cbBranche.Name = "cbBranche"
        Me.cbBranche.Size = New System.Drawing.Size(149, 21)
        Me.cbBranche.TabIndex = 9
        '
        'pb1
        '
        Me.pb1.Image = CType(resources.GetObject("pb1.Image"), System.Drawing.Image)
        Me.pb1.Location = New System.Drawing.Point(326, 241)
        Me.pb1.Name = "pb1"
        Me.pb1.Size = New System.Drawing.Size(19, 19)
        Me.pb1.TabIndex = 29
        Me.pb1.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.AccentColor
        Me.TableLayoutPanel1.SetColumnSpan(Me.Panel1, 5)
        Me.Panel1.Location = New System.Drawing.Point(3, 291)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(715, 3)
        Me.Panel1.TabIndex = 6
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(3, 303)
        Me.Label13.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(84, 13)
        Me.Label13.TabIndex = 7
        Me.Label13.Text = "Ansprechperson"
        '
        'tbAnsprech
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.tbAnsprech, 4)
        Me.tbAnsprech.Location = New System.Drawing.Point(117, 301)
        Me.tbAnsprech.MaxLength = 50
        Me.tbAnsprech.Name = "tbAnsprech"
        Me.tbAnsprech.Size = New System.Drawing.Size(497, 20)
        Me.tbAnsprech.TabIndex = 8
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(3, 332)
        Me.Label14.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(45, 13)
        Me.Label14.TabIndex = 7
        Me.Label14.Text = "Adresse"
        '
        'tbAnsprechAdresse
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.tbAnsprechAdresse, 4)
        Me.tbAnsprechAdresse.Location = New System.Drawing.Point(117, 330)
        Me.tbAnsprechAdresse.MaxLength = 50
        Me.tbAnsprechAdresse.Name = "tbAnsprechAdresse"
        Me.tbAnsprechAdresse.Size = New System.Drawing.Size(497, 20)
        Me.tbAnsprechAdresse.TabIndex = 8
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(3, 357)
        Me.Label15.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(27, 13)
        Me.Label15.TabIndex = 7
        Me.Label15.Text = "PLZ"
        '
        'tbAnsprechLand
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.tbAnsprechLand, 2)
        Me.tbAnsprechLand.Location = New System.Drawing.Point(117, 380)
        Me.tbAnsprechLand.MaxLength = 50
        Me.tbAnsprechLand.Name = "tbAnsprechLand"
        Me.tbAnsprechLand.Size = New System.Drawing.Size(188, 20)
        Me.tbAnsprechLand.TabIndex = 8
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(3, 382)
        Me.Label17.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(31, 13)
        Me.Label17.TabIndex = 7
        Me.Label17.Text = "Land"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(3, 407)
        Me.Label18.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(43, 13)
        Me.Label18.TabIndex = 7
        Me.Label18.Text = "Telefon"
        '
        'tbAnsprechTelefon
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.tbAnsprechTelefon, 2)
        Me.tbAnsprechTelefon.Location = New System.Drawing.Point(117, 405)
        Me.tbAnsprechTelefon.MaxLength = 50
        Me.tbAnsprechTelefon.Name = "tbAnsprechTelefon"
        Me.tbAnsprechTelefon.Size = New System.Drawing.Size(188, 20)
        Me.tbAnsprechTelefon.TabIndex = 8
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(326, 407)
        Me.Label19.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(24, 13)
        Me.Label19.TabIndex = 7
        Me.Label19.Text = "Fax"
        '
        'tbAnsprechFax
        '
        Me.tbAnsprechFax.Location = New System.Drawing.Point(409, 405)
        Me.tbAnsprechFax.MaxLength = 50
        Me.tbAnsprechFax.Name = "tbAnsprechFax"
        Me.tbAnsprechFax.Size = New System.Drawing.Size(205, 20)
        Me.tbAnsprechFax.TabIndex = 8
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(3, 432)
        Me.Label21.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(50, 13)
        Me.Label21.TabIndex = 7
        Me.Label21.Text = "Mobil-Tel"
        '
        'tbAnsprechMobil
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.tbAnsprechMobil, 2)
        Me.tbAnsprechMobil.Location = New System.Drawing.Point(117, 430)
        Me.tbAnsprechMobil.MaxLength = 50
        Me.tbAnsprechMobil.Name = "tbAnsprechMobil"
        Me.tbAnsprechMobil.Size = New System.Drawing.Size(188, 20)
        Me.tbAnsprechMobil.TabIndex = 8
        '
        'tbAnsprechEmail
        '
        Me.tbAnsprechEmail.Location = New System.Drawing.Point(409, 430)
        Me.tbAnsprechEmail.MaxLength = 50
        Me.tbAnsprechEmail.Name = "tbAnsprechEmail"
        Me.tbAnsprechEmail.Size = New System.Drawing.Size(205, 20)
        Me.tbAnsprechEmail.TabIndex = 8
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(326, 432)
        Me.Label20.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(32, 13)
        Me.Label20.TabIndex = 7
        Me.Label20.Text = "Email"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.Label10, 2)
        Me.Label10.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(3, 5)
        Me.Label10.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(84, 18)
        Me.Label10.TabIndex = 5
        Me.Label10.Text = "Versorger"
        '
        'cbPlz
        '
        Me.cbPlz.FormattingEnabled = True
        Me.cbPlz.Location = New System.Drawing.Point(117, 141)
        Me.cbPlz.Name = "cbPlz"
        Me.cbPlz.Size = New System.Drawing.Size(121, 21)
        Me.cbPlz.TabIndex = 30
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(272, 143)
        Me.Label16.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(21, 13)
        Me.Label16.TabIndex = 7
        Me.Label16.Text = "Ort"
        '
        'cbOrt
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.cbOrt, 2)
        Me.cbOrt.FormattingEnabled = True
        Me.cbOrt.Location = New System.Drawing.Point(326, 141)
        Me.cbOrt.Name = "cbOrt"
        Me.cbOrt.Size = New System.Drawing.Size(288, 21)
        Me.cbOrt.TabIndex = 31
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(272, 357)
        Me.Label6.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(21, 13)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "Ort"
        '
        'cbAnsprechPLZ
        '
        Me.cbAnsprechPLZ.FormattingEnabled = True
        Me.cbAnsprechPLZ.Location = New System.Drawing.Point(117, 355)
        Me.cbAnsprechPLZ.Name = "cbAnsprechPLZ"
        Me.cbAnsprechPLZ.Size = New System.Drawing.Size(121, 21)
        Me.cbAnsprechPLZ.TabIndex = 32
        '
        'cbAnsprechOrt
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.cbAnsprechOrt, 2)
        Me.cbAnsprechOrt.FormattingEnabled = True
        Me.cbAnsprechOrt.Location = New System.Drawing.Point(326, 355)
        Me.cbAnsprechOrt.Name = "cbAnsprechOrt"
        Me.cbAnsprechOrt.Size = New System.Drawing.Size(288, 21)
        Me.cbAnsprechOrt.TabIndex = 33
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.Label26, 2)
        Me.Label26.Location = New System.Drawing.Point(3, 268)
        Me.Label26.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(211, 13)
        Me.Label26.TabIndex = 7
        Me.Label26.Text = "Gas Heizwert Verbrauchsanpassungsfaktor"
        '
        'tbGasHeizwertanpassungsfaktor
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.tbGasHeizwertanpassungsfaktor, 2)
        Me.tbGasHeizwertanpassungsfaktor.Location = New System.Drawing.Point(272, 266)
        Me.tbGasHeizwertanpassungsfaktor.Name = "tbGasHeizwertanpassungsfaktor"
        Me.tbGasHeizwertanpassungsfaktor.Size = New System.Drawing.Size(131, 20)
        Me.tbGasHeizwertanpassungsfaktor.TabIndex = 34
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel2.ColumnCount = 3
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 102.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.cmdAbschliessen, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.cmdSave, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.cmdExit, 2, 0)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(441, 183)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(277, 28)
        Me.TableLayoutPanel2.TabIndex = 103
        '
        'cmdAbschliessen
        '
        Me.cmdAbschliessen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAbschliessen.Location = New System.Drawing.Point(17, 3)
        Me.cmdAbschliessen.Name = "cmdAbschliessen"
        Me.cmdAbschliessen.Size = New System.Drawing.Size(82, 21)
        Me.cmdAbschliessen.TabIndex = 13
        Me.cmdAbschliessen.Text = "Abschließen"
        Me.cmdAbschliessen.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSave.Enabled = False
        Me.cmdSave.Image = My.Resources.Resources.icon_save
        Me.cmdSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSave.Location = New System.Drawing.Point(105, 3)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(81, 21)
        Me.cmdSave.TabIndex = 11
        Me.cmdSave.Text = "Speichern"
        Me.cmdSave.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.Image = My.Resources.Resources.delete
        Me.cmdExit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdExit.Location = New System.Drawing.Point(192, 3)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(78, 21)
        Me.cmdExit.TabIndex = 10
        Me.cmdExit.Text = "Schließen"
        Me.cmdExit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel3.BackColor = System.Drawing.SystemColors.Window
        Me.TableLayoutPanel3.ColumnCount = 5
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 73.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 148.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 129.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.Label23, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.dgArtikel, 0, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.Label24, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.Label25, 2, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.tbArtikelnameDesVersorgers, 3, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.cbArtikelname, 1, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.cmdHinzufuegen, 4, 1)
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(0, 16)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 3
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(718, 164)
        Me.TableLayoutPanel3.TabIndex = 104
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.TableLayoutPanel3.SetColumnSpan(Me.Label23, 2)
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(3, 3)
        Me.Label23.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(204, 13)
        Me.Label23.TabIndex = 0
        Me.Label23.Text = "Versorgerspezifische Artikel-Texte "
        '
        'dgArtikel
        '
        Me.dgArtikel.AllowUserToAddRows = False
        Me.dgArtikel.AllowUserToDeleteRows = False
        Me.dgArtikel.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Cornsilk
        Me.dgArtikel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dgArtikel.BackgroundColor = System.Drawing.Color.White
        Me.dgArtikel.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(151, Byte), Integer))
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(151, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgArtikel.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgArtikel.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colKategorie, Me.colWiShort, Me.colWiLong, Me.colDelete, Me.colId})
        Me.TableLayoutPanel3.SetColumnSpan(Me.dgArtikel, 5)
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.Khaki
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgArtikel.EnableHeadersVisualStyles = False
        Me.dgArtikel.Location = New System.Drawing.Point(0, 51)
        Me.dgArtikel.Margin = New System.Windows.Forms.Padding(0)
        Me.dgArtikel.MultiSelect = False
        Me.dgArtikel.Name = "dgArtikel"
        Me.dgArtikel.RowHeadersWidth = 25
        Me.dgArtikel.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgArtikel.ShowEditingIcon = False
        Me.dgArtikel.Size = New System.Drawing.Size(718, 113)
        Me.dgArtikel.TabIndex = 7
        '
        'colKategorie
        '
        Me.colKategorie.DataPropertyName = "kurzname"
        Me.colKategorie.HeaderText = "Kurzname"
        Me.colKategorie.Name = "colKategorie"
        Me.colKategorie.ReadOnly = True
        Me.colKategorie.Width = 80
        '
        'colWiShort
        '
        Me.colWiShort.DataPropertyName = "name"
        Me.colWiShort.HeaderText = "Artikel-Name"
        Me.colWiShort.Name = "colWiShort"
        Me.colWiShort.ReadOnly = True
        Me.colWiShort.Width = 250
        '
        'colWiLong
        '
        Me.colWiLong.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colWiLong.DataPropertyName = "av_name"
        Me.colWiLong.HeaderText = "Artikelname des Versorgers"
        Me.colWiLong.Name = "colWiLong"
        Me.colWiLong.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'colDelete
        '
        Me.colDelete.HeaderText = ""
        Me.colDelete.Image = CType(resources.GetObject("colDelete.Image"), System.Drawing.Image)
        Me.colDelete.Name = "colDelete"
        Me.colDelete.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colDelete.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colDelete.Width = 20
        '
        'colId
        '
        Me.colId.DataPropertyName = "av_ID"
        Me.colId.HeaderText = ""
        Me.colId.Name = "colId"
        Me.colId.Visible = False
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(3, 29)
        Me.Label24.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(62, 13)
        Me.Label24.TabIndex = 7
        Me.Label24.Text = "Artikelname"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(260, 29)
        Me.Label25.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(127, 13)
        Me.Label25.TabIndex = 7
        Me.Label25.Text = "Artikelname d. Versorgers"
        '
        'tbArtikelnameDesVersorgers
        '
        Me.tbArtikelnameDesVersorgers.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbArtikelnameDesVersorgers.Location = New System.Drawing.Point(408, 27)
        Me.tbArtikelnameDesVersorgers.Name = "tbArtikelnameDesVersorgers"
        Me.tbArtikelnameDesVersorgers.Size = New System.Drawing.Size(178, 20)
        Me.tbArtikelnameDesVersorgers.TabIndex = 9
        '
        'cbArtikelname
        '
        Me.cbArtikelname.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbArtikelname.DropDownWidth = 400
        Me.cbArtikelname.FormattingEnabled = True
        Me.cbArtikelname.Location = New System.Drawing.Point(76, 27)
        Me.cbArtikelname.MaxDropDownItems = 16
        Me.cbArtikelname.Name = "cbArtikelname"
        Me.cbArtikelname.Size = New System.Drawing.Size(169, 21)
        Me.cbArtikelname.TabIndex = 10
        '
        'cmdHinzufuegen
        '
        Me.cmdHinzufuegen.Location = New System.Drawing.Point(592, 27)
        Me.cmdHinzufuegen.Name = "cmdHinzufuegen"
        Me.cmdHinzufuegen.Size = New System.Drawing.Size(75, 21)
        Me.cmdHinzufuegen.TabIndex = 11
        Me.cmdHinzufuegen.Text = "Hinzufügen"
        Me.cmdHinzufuegen.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.TableLayoutPanel1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.BackColor = System.Drawing.SystemColors.Window
        Me.SplitContainer1.Panel2.Controls.Add(Me.TableLayoutPanel3)
        Me.SplitContainer1.Panel2.Controls.Add(Me.TableLayoutPanel2)
        Me.SplitContainer1.Size = New System.Drawing.Size(721, 673)
        Me.SplitContainer1.SplitterDistance = 455
        Me.SplitContainer1.TabIndex = 1
        '
        'Error1
        '
        Me.Error1.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.Error1.ContainerControl = Me
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "Type"
        Me.DataGridViewTextBoxColumn1.HeaderText = "Artikel-Kurzname"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.Width = 180
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "short"
        Me.DataGridViewTextBoxColumn2.HeaderText = "Artikel-Name"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.Width = 120
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn3.DataPropertyName = "long"
        Me.DataGridViewTextBoxColumn3.HeaderText = "Artikelname des Versorgers"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn4.DataPropertyName = "av_ID"
        Me.DataGridViewTextBoxColumn4.HeaderText = ""
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        Me.DataGridViewTextBoxColumn4.Visible = False
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.DataPropertyName = "short"
        Me.DataGridViewTextBoxColumn5.HeaderText = ""
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.Visible = False
        '
        'FVersorgerEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(721, 673)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "FVersorgerEdit"
        Me.Text = "Energieversorger Wartung"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.pb1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        CType(Me.dgArtikel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.Error1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents tbKundenNr As System.Windows.Forms.TextBox
    Friend WithEvents tbFirmenname As System.Windows.Forms.TextBox
    Friend WithEvents tbZusatz As System.Windows.Forms.TextBox
    Friend WithEvents tbAdresse As System.Windows.Forms.TextBox
    Friend WithEvents tbLand As System.Windows.Forms.TextBox
    Friend WithEvents tbTel As System.Windows.Forms.TextBox
    Friend WithEvents tbFax As System.Windows.Forms.TextBox
    Friend WithEvents tbMobil As System.Windows.Forms.TextBox
    Friend WithEvents cbBranche As System.Windows.Forms.ComboBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents tbAnsprech As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents tbEmail As System.Windows.Forms.TextBox
    Friend WithEvents tbAnsprechAdresse As System.Windows.Forms.TextBox
    Friend WithEvents tbAnsprechLand As System.Windows.Forms.TextBox
    Friend WithEvents tbAnsprechTelefon As System.Windows.Forms.TextBox
    Friend WithEvents tbAnsprechFax As System.Windows.Forms.TextBox
    Friend WithEvents tbAnsprechMobil As System.Windows.Forms.TextBox
    Friend WithEvents tbAnsprechEmail As System.Windows.Forms.TextBox
    Friend WithEvents pb1 As System.Windows.Forms.PictureBox
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents tbArtikelnameDesVersorgers As System.Windows.Forms.TextBox
    Friend WithEvents cbArtikelname As System.Windows.Forms.ComboBox
    Friend WithEvents cmdHinzufuegen As System.Windows.Forms.Button
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents dgArtikel As TORTERIO.TORTERIO_DataGridView
    Friend WithEvents Error1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents colKategorie As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colWiShort As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colWiLong As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDelete As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents colId As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cbPlz As System.Windows.Forms.ComboBox
    Friend WithEvents cbOrt As System.Windows.Forms.ComboBox
    Friend WithEvents cbAnsprechPLZ As System.Windows.Forms.ComboBox
    Friend WithEvents cbAnsprechOrt As System.Windows.Forms.ComboBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents tbGasHeizwertanpassungsfaktor As System.Windows.Forms.TextBox
    Friend WithEvents cmdAbschliessen As System.Windows.Forms.Button
End Class
