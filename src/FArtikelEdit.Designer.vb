<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FArtikelEdit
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
        Me.components = New System.ComponentModel.Container
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.lbueberschrift = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.tbBezeichnung = New System.Windows.Forms.TextBox
        Me.tbKurzcode = New System.Windows.Forms.TextBox
        Me.tbAnmerkung = New System.Windows.Forms.TextBox
        Me.tbFaktor = New System.Windows.Forms.TextBox
        Me.cbEingabe = New System.Windows.Forms.ComboBox
        Me.cbVergleich = New System.Windows.Forms.ComboBox
        Me.cbMwst = New System.Windows.Forms.ComboBox
        Me.cbArt = New System.Windows.Forms.ComboBox
        Me.cbUntergruppe = New System.Windows.Forms.ComboBox
        Me.cbWinterSommer = New System.Windows.Forms.ComboBox
        Me.pbEingabe = New System.Windows.Forms.PictureBox
        Me.pbVergleich = New System.Windows.Forms.PictureBox
        Me.pbMwst = New System.Windows.Forms.PictureBox
        Me.pbUntergruppe = New System.Windows.Forms.PictureBox
        Me.pbArt = New System.Windows.Forms.PictureBox
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.cmdAbschliessen = New System.Windows.Forms.Button
        Me.cmdSave = New System.Windows.Forms.Button
        Me.cmdExit = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.cmbBereich = New System.Windows.Forms.ComboBox
        Me.pbBereich = New System.Windows.Forms.PictureBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label12 = New System.Windows.Forms.Label
        Me.cmbCopyArtikel = New System.Windows.Forms.ComboBox
        Me.pbWinterSommer = New System.Windows.Forms.PictureBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Error1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.pbEingabe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbVergleich, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbMwst, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbUntergruppe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbArt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.pbBereich, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbWinterSommer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Error1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.SystemColors.Window
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 173.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 103.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 69.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lbueberschrift, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Label6, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.Label7, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.Label9, 0, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.Label10, 0, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.Label11, 0, 11)
        Me.TableLayoutPanel1.Controls.Add(Me.tbBezeichnung, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.tbKurzcode, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.tbAnmerkung, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.tbFaktor, 1, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.cbEingabe, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.cbVergleich, 1, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.cbMwst, 1, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.cbArt, 1, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.cbUntergruppe, 1, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.cbWinterSommer, 1, 11)
        Me.TableLayoutPanel1.Controls.Add(Me.pbEingabe, 2, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.pbVergleich, 2, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.pbMwst, 2, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.pbUntergruppe, 2, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.pbArt, 3, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 1, 15)
        Me.TableLayoutPanel1.Controls.Add(Me.Label8, 0, 12)
        Me.TableLayoutPanel1.Controls.Add(Me.cmbBereich, 1, 12)
        Me.TableLayoutPanel1.Controls.Add(Me.pbBereich, 3, 12)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 14)
        Me.TableLayoutPanel1.Controls.Add(Me.Label12, 0, 13)
        Me.TableLayoutPanel1.Controls.Add(Me.cmbCopyArtikel, 1, 13)
        Me.TableLayoutPanel1.Controls.Add(Me.pbWinterSommer, 3, 11)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBox1, 2, 11)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 16
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 75.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(482, 471)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.AccentColor
        Me.TableLayoutPanel1.SetColumnSpan(Me.Panel2, 4)
        Me.Panel2.Location = New System.Drawing.Point(3, 38)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(476, 3)
        Me.Panel2.TabIndex = 9
        '
        'lbueberschrift
        '
        Me.lbueberschrift.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.lbueberschrift, 4)
        Me.lbueberschrift.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbueberschrift.Location = New System.Drawing.Point(3, 5)
        Me.lbueberschrift.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.lbueberschrift.Name = "lbueberschrift"
        Me.lbueberschrift.Size = New System.Drawing.Size(120, 19)
        Me.lbueberschrift.TabIndex = 7
        Me.lbueberschrift.Text = "Artikelwartung"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 48)
        Me.Label1.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(69, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Bezeichnung"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 73)
        Me.Label3.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Kurzcode"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 98)
        Me.Label4.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(61, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Anmerkung"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 173)
        Me.Label5.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(119, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Mengeneinheit Eingabe"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 198)
        Me.Label6.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(124, 13)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "Mengeneinheit Vergleich"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(3, 223)
        Me.Label7.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(151, 13)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Faktor Eingabe/VergleichsEH "
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(3, 248)
        Me.Label9.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(43, 13)
        Me.Label9.TabIndex = 8
        Me.Label9.Text = "Mwst %"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 273)
        Me.Label2.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(20, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Art"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(3, 297)
        Me.Label10.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(66, 13)
        Me.Label10.TabIndex = 8
        Me.Label10.Text = "Untergruppe"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(3, 321)
        Me.Label11.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(122, 13)
        Me.Label11.TabIndex = 8
        Me.Label11.Text = "Winter/Sommer Anzeige"
        '
        'tbBezeichnung
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.tbBezeichnung, 2)
        Me.tbBezeichnung.Location = New System.Drawing.Point(176, 48)
        Me.tbBezeichnung.Name = "tbBezeichnung"
        Me.tbBezeichnung.Size = New System.Drawing.Size(227, 20)
        Me.tbBezeichnung.TabIndex = 10
        '
        'tbKurzcode
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.tbKurzcode, 3)
        Me.tbKurzcode.Location = New System.Drawing.Point(176, 73)
        Me.tbKurzcode.Name = "tbKurzcode"
        Me.tbKurzcode.Size = New System.Drawing.Size(227, 20)
        Me.tbKurzcode.TabIndex = 10
        '
        'tbAnmerkung
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.tbAnmerkung, 3)
        Me.tbAnmerkung.Location = New System.Drawing.Point(176, 98)
        Me.tbAnmerkung.Multiline = True
        Me.tbAnmerkung.Name = "tbAnmerkung"
        Me.tbAnmerkung.Size = New System.Drawing.Size(227, 69)
        Me.tbAnmerkung.TabIndex = 10
        '
        'tbFaktor
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.tbFaktor, 3)
        Me.tbFaktor.Location = New System.Drawing.Point(176, 223)
        Me.tbFaktor.Name = "tbFaktor"
        Me.tbFaktor.Size = New System.Drawing.Size(227, 20)
        Me.tbFaktor.TabIndex = 10
        '
        'cbEingabe
        '
        Me.cbEingabe.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbEingabe.FormattingEnabled = True
        Me.cbEingabe.Location = New System.Drawing.Point(176, 173)
        Me.cbEingabe.Name = "cbEingabe"
        Me.cbEingabe.Size = New System.Drawing.Size(121, 21)
        Me.cbEingabe.TabIndex = 11
        '
        'cbVergleich
        '
        Me.cbVergleich.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbVergleich.FormattingEnabled = True
        Me.cbVergleich.Location = New System.Drawing.Point(176, 198)
        Me.cbVergleich.Name = "cbVergleich"
        Me.cbVergleich.Size = New System.Drawing.Size(121, 21)
        Me.cbVergleich.TabIndex = 11
        '
        'cbMwst
        '
        Me.cbMwst.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbMwst.FormattingEnabled = True
        Me.cbMwst.Location = New System.Drawing.Point(176, 248)
        Me.cbMwst.Name = "cbMwst"
        Me.cbMwst.Size = New System.Drawing.Size(121, 21)
        Me.cbMwst.TabIndex = 11
        '
        'cbArt
        '
        Me.cbArt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.cbArt, 2)
        Me.cbArt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbArt.FormattingEnabled = True
        Me.cbArt.Location = New System.Drawing.Point(176, 273)
        Me.cbArt.Name = "cbArt"
        Me.cbArt.Size = New System.Drawing.Size(234, 21)
        Me.cbArt.TabIndex = 11
        '
        'cbUntergruppe
        '
        Me.cbUntergruppe.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbUntergruppe.FormattingEnabled = True
        Me.cbUntergruppe.Location = New System.Drawing.Point(176, 297)
        Me.cbUntergruppe.Name = "cbUntergruppe"
        Me.cbUntergruppe.Size = New System.Drawing.Size(121, 21)
        Me.cbUntergruppe.TabIndex = 11
        '
        'cbWinterSommer
        '
        Me.cbWinterSommer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbWinterSommer.FormattingEnabled = True
        Me.cbWinterSommer.Location = New System.Drawing.Point(176, 321)
        Me.cbWinterSommer.Name = "cbWinterSommer"
        Me.cbWinterSommer.Size = New System.Drawing.Size(121, 21)
        Me.cbWinterSommer.TabIndex = 11
        '
        'pbEingabe
        '
        Me.pbEingabe.Image = My.Resources.Resources.i_edit
        Me.pbEingabe.Location = New System.Drawing.Point(313, 173)
        Me.pbEingabe.Name = "pbEingabe"
        Me.pbEingabe.Size = New System.Drawing.Size(20, 19)
        Me.pbEingabe.TabIndex = 106
        Me.pbEingabe.TabStop = False
        '
        'pbVergleich
        '
        Me.pbVergleich.Image = My.Resources.Resources.i_edit
        Me.pbVergleich.Location = New System.Drawing.Point(313, 198)
        Me.pbVergleich.Name = "pbVergleich"
        Me.pbVergleich.Size = New System.Drawing.Size(20, 19)
        Me.pbVergleich.TabIndex = 106
        Me.pbVergleich.TabStop = False
        '
        'pbMwst
        '
        Me.pbMwst.Image = My.Resources.Resources.i_edit
        Me.pbMwst.Location = New System.Drawing.Point(313, 248)
        Me.pbMwst.Name = "pbMwst"
        Me.pbMwst.Size = New System.Drawing.Size(20, 19)
        Me.pbMwst.TabIndex = 106
        Me.pbMwst.TabStop = False
        '
        'pbUntergruppe
        '
        Me.pbUntergruppe.Image = My.Resources.Resources.i_edit
        Me.pbUntergruppe.Location = New System.Drawing.Point(313, 297)
        Me.pbUntergruppe.Name = "pbUntergruppe"
        Me.pbUntergruppe.Size = New System.Drawing.Size(20, 18)
        Me.pbUntergruppe.TabIndex = 106
        Me.pbUntergruppe.TabStop = False
        '
        'pbArt
        '
        Me.pbArt.Image = My.Resources.Resources.i_edit
        Me.pbArt.Location = New System.Drawing.Point(416, 273)
        Me.pbArt.Name = "pbArt"
        Me.pbArt.Size = New System.Drawing.Size(20, 18)
        Me.pbArt.TabIndex = 106
        Me.pbArt.TabStop = False
        Me.pbArt.Visible = False
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel2.ColumnCount = 3
        Me.TableLayoutPanel1.SetColumnSpan(Me.TableLayoutPanel2, 3)
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 102.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.cmdAbschliessen, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.cmdSave, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.cmdExit, 2, 0)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(206, 420)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(273, 29)
        Me.TableLayoutPanel2.TabIndex = 105
        '
        'cmdAbschliessen
        '
        Me.cmdAbschliessen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAbschliessen.Location = New System.Drawing.Point(17, 3)
        Me.cmdAbschliessen.Name = "cmdAbschliessen"
        Me.cmdAbschliessen.Size = New System.Drawing.Size(82, 23)
        Me.cmdAbschliessen.TabIndex = 14
        Me.cmdAbschliessen.Text = "Abschließen"
        Me.cmdAbschliessen.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSave.Image = My.Resources.Resources.icon_save
        Me.cmdSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSave.Location = New System.Drawing.Point(105, 3)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(79, 23)
        Me.cmdSave.TabIndex = 11
        Me.cmdSave.Text = "Speichern"
        Me.cmdSave.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.Image = My.Resources.Resources.delete
        Me.cmdExit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdExit.Location = New System.Drawing.Point(190, 3)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(78, 23)
        Me.cmdExit.TabIndex = 10
        Me.cmdExit.Text = "Schließen"
        Me.cmdExit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(3, 361)
        Me.Label8.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(43, 13)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "Bereich"
        '
        'cmbBereich
        '
        Me.cmbBereich.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.cmbBereich, 2)
        Me.cmbBereich.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBereich.FormattingEnabled = True
        Me.cmbBereich.Location = New System.Drawing.Point(176, 361)
        Me.cmbBereich.Name = "cmbBereich"
        Me.cmbBereich.Size = New System.Drawing.Size(234, 21)
        Me.cmbBereich.TabIndex = 107
        '
        'pbBereich
        '
        Me.pbBereich.Image = My.Resources.Resources.i_edit
        Me.pbBereich.Location = New System.Drawing.Point(416, 363)
        Me.pbBereich.Margin = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.pbBereich.Name = "pbBereich"
        Me.pbBereich.Size = New System.Drawing.Size(20, 16)
        Me.pbBereich.TabIndex = 108
        Me.pbBereich.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.AccentColor
        Me.TableLayoutPanel1.SetColumnSpan(Me.Panel1, 4)
        Me.Panel1.Location = New System.Drawing.Point(3, 410)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(476, 3)
        Me.Panel1.TabIndex = 12
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(3, 385)
        Me.Label12.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(80, 13)
        Me.Label12.TabIndex = 8
        Me.Label12.Text = "Artikel kopieren"
        '
        'cmbCopyArtikel
        '
        Me.cmbCopyArtikel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCopyArtikel.FormattingEnabled = True
        Me.cmbCopyArtikel.Items.AddRange(New Object() {"Ja", "Nein"})
        Me.cmbCopyArtikel.Location = New System.Drawing.Point(176, 385)
        Me.cmbCopyArtikel.Name = "cmbCopyArtikel"
        Me.cmbCopyArtikel.Size = New System.Drawing.Size(121, 21)
        Me.cmbCopyArtikel.TabIndex = 109
        '
        'pbWinterSommer
        '
        Me.pbWinterSommer.Image = My.Resources.Resources.i_edit
        Me.pbWinterSommer.Location = New System.Drawing.Point(416, 321)
        Me.pbWinterSommer.Name = "pbWinterSommer"
        Me.pbWinterSommer.Size = New System.Drawing.Size(20, 18)
        Me.pbWinterSommer.TabIndex = 106
        Me.pbWinterSommer.TabStop = False
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.InfoColor
        Me.TextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox1.Location = New System.Drawing.Point(313, 321)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(97, 34)
        Me.TextBox1.TabIndex = 110
        Me.TextBox1.Text = "Winter     1.10-31.3 " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Sommer  1.4 - 30.9"
        '
        'Error1
        '
        Me.Error1.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.Error1.ContainerControl = Me
        '
        'FArtikelEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(482, 471)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "FArtikelEdit"
        Me.Text = "Artikelwartung"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.pbEingabe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbVergleich, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbMwst, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbUntergruppe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbArt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel2.ResumeLayout(False)
        CType(Me.pbBereich, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbWinterSommer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Error1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lbueberschrift As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents tbBezeichnung As System.Windows.Forms.TextBox
    Friend WithEvents tbKurzcode As System.Windows.Forms.TextBox
    Friend WithEvents tbAnmerkung As System.Windows.Forms.TextBox
    Friend WithEvents tbFaktor As System.Windows.Forms.TextBox
    Friend WithEvents cbEingabe As System.Windows.Forms.ComboBox
    Friend WithEvents cbVergleich As System.Windows.Forms.ComboBox
    Friend WithEvents cbMwst As System.Windows.Forms.ComboBox
    Friend WithEvents cbArt As System.Windows.Forms.ComboBox
    Friend WithEvents cbUntergruppe As System.Windows.Forms.ComboBox
    Friend WithEvents cbWinterSommer As System.Windows.Forms.ComboBox
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents pbEingabe As System.Windows.Forms.PictureBox
    Friend WithEvents pbVergleich As System.Windows.Forms.PictureBox
    Friend WithEvents pbMwst As System.Windows.Forms.PictureBox
    Friend WithEvents pbArt As System.Windows.Forms.PictureBox
    Friend WithEvents pbUntergruppe As System.Windows.Forms.PictureBox
    Friend WithEvents pbWinterSommer As System.Windows.Forms.PictureBox
    Friend WithEvents Error1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents cmdAbschliessen As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cmbBereich As System.Windows.Forms.ComboBox
    Friend WithEvents pbBereich As System.Windows.Forms.PictureBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cmbCopyArtikel As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
End Class
