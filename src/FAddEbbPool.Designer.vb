<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FAddEbbPool
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FAddEbbPool))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lbueberschrift = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.tbWirtschaftskoerper = New System.Windows.Forms.TextBox()
        Me.tbStrasse = New System.Windows.Forms.TextBox()
        Me.tbPLZ = New System.Windows.Forms.TextBox()
        Me.tbOrt = New System.Windows.Forms.TextBox()
        Me.tbTelefon = New System.Windows.Forms.TextBox()
        Me.tbErsteVerantwortlicher = New System.Windows.Forms.TextBox()
        Me.tbEmail = New System.Windows.Forms.TextBox()
        Me.tbErsterTel = New System.Windows.Forms.TextBox()
        Me.tbZweiterVerantwortlicher = New System.Windows.Forms.TextBox()
        Me.tbZweiterTel = New System.Windows.Forms.TextBox()
        Me.cbLiegID = New System.Windows.Forms.ComboBox()
        Me.cbTyp = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cbObjekt = New System.Windows.Forms.ComboBox()
        Me.cmdIpaSelect2 = New System.Windows.Forms.Button()
        Me.cmdIpaSelect = New System.Windows.Forms.Button()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdAbschliessen = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.chkAufgelassen = New System.Windows.Forms.CheckBox()
        Me.cbOenace = New System.Windows.Forms.ComboBox()
        Me.tbDatenlieferant = New System.Windows.Forms.TextBox()
        Me.cbHgt = New System.Windows.Forms.ComboBox()
        Me.cmdDatenlieferant = New System.Windows.Forms.Button()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.tbTelDatenlieferant = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.tbDatenlieferant2 = New System.Windows.Forms.TextBox()
        Me.tbTelDatenlieferant2 = New System.Windows.Forms.TextBox()
        Me.tbDatenlieferant3 = New System.Windows.Forms.TextBox()
        Me.tbTelDatenlieferant3 = New System.Windows.Forms.TextBox()
        Me.cmdDatenlieferant2 = New System.Windows.Forms.Button()
        Me.cmdDatenlieferant3 = New System.Windows.Forms.Button()
        Me.cmdHGTZuw = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.tbStation = New System.Windows.Forms.TextBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.SystemColors.Window
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 31.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lbueberschrift, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.Label6, 0, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.Label7, 0, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.Label8, 0, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.Label9, 0, 11)
        Me.TableLayoutPanel1.Controls.Add(Me.Label10, 0, 13)
        Me.TableLayoutPanel1.Controls.Add(Me.Label11, 0, 12)
        Me.TableLayoutPanel1.Controls.Add(Me.Label12, 0, 14)
        Me.TableLayoutPanel1.Controls.Add(Me.tbWirtschaftskoerper, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.tbStrasse, 1, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.tbPLZ, 1, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.tbOrt, 1, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.tbTelefon, 1, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.tbErsteVerantwortlicher, 1, 11)
        Me.TableLayoutPanel1.Controls.Add(Me.tbEmail, 1, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.tbErsterTel, 1, 12)
        Me.TableLayoutPanel1.Controls.Add(Me.tbZweiterVerantwortlicher, 1, 13)
        Me.TableLayoutPanel1.Controls.Add(Me.tbZweiterTel, 1, 14)
        Me.TableLayoutPanel1.Controls.Add(Me.cbLiegID, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.cbTyp, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label15, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.cbObjekt, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdIpaSelect2, 2, 13)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdIpaSelect, 2, 11)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 1, 24)
        Me.TableLayoutPanel1.Controls.Add(Me.chkAufgelassen, 0, 24)
        Me.TableLayoutPanel1.Controls.Add(Me.cbOenace, 1, 21)
        Me.TableLayoutPanel1.Controls.Add(Me.tbDatenlieferant, 1, 15)
        Me.TableLayoutPanel1.Controls.Add(Me.cbHgt, 1, 22)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdDatenlieferant, 2, 15)
        Me.TableLayoutPanel1.Controls.Add(Me.Label16, 0, 15)
        Me.TableLayoutPanel1.Controls.Add(Me.Label13, 0, 21)
        Me.TableLayoutPanel1.Controls.Add(Me.Label17, 0, 16)
        Me.TableLayoutPanel1.Controls.Add(Me.tbTelDatenlieferant, 1, 16)
        Me.TableLayoutPanel1.Controls.Add(Me.Label18, 0, 17)
        Me.TableLayoutPanel1.Controls.Add(Me.Label19, 0, 19)
        Me.TableLayoutPanel1.Controls.Add(Me.Label20, 0, 18)
        Me.TableLayoutPanel1.Controls.Add(Me.Label21, 0, 20)
        Me.TableLayoutPanel1.Controls.Add(Me.tbDatenlieferant2, 1, 17)
        Me.TableLayoutPanel1.Controls.Add(Me.tbTelDatenlieferant2, 1, 18)
        Me.TableLayoutPanel1.Controls.Add(Me.tbDatenlieferant3, 1, 19)
        Me.TableLayoutPanel1.Controls.Add(Me.tbTelDatenlieferant3, 1, 20)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdDatenlieferant2, 2, 17)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdDatenlieferant3, 2, 19)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdHGTZuw, 2, 22)
        Me.TableLayoutPanel1.Controls.Add(Me.Label14, 0, 23)
        Me.TableLayoutPanel1.Controls.Add(Me.Label22, 0, 22)
        Me.TableLayoutPanel1.Controls.Add(Me.tbStation, 1, 23)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 25
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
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
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(571, 647)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.AccentColor
        Me.TableLayoutPanel1.SetColumnSpan(Me.Panel1, 3)
        Me.Panel1.Location = New System.Drawing.Point(3, 33)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(565, 3)
        Me.Panel1.TabIndex = 133
        '
        'lbueberschrift
        '
        Me.lbueberschrift.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.lbueberschrift, 2)
        Me.lbueberschrift.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbueberschrift.Location = New System.Drawing.Point(3, 5)
        Me.lbueberschrift.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lbueberschrift.Name = "lbueberschrift"
        Me.lbueberschrift.Size = New System.Drawing.Size(49, 16)
        Me.lbueberschrift.TabIndex = 0
        Me.lbueberschrift.Text = "Label1"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 43)
        Me.Label1.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(25, 13)
        Me.Label1.TabIndex = 135
        Me.Label1.Text = "Typ"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 68)
        Me.Label2.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(68, 13)
        Me.Label2.TabIndex = 135
        Me.Label2.Text = "Liegenschaft"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 118)
        Me.Label3.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(90, 13)
        Me.Label3.TabIndex = 135
        Me.Label3.Text = "Wirtschaftskörper"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 143)
        Me.Label4.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(38, 13)
        Me.Label4.TabIndex = 135
        Me.Label4.Text = "Straße"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 168)
        Me.Label5.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(27, 13)
        Me.Label5.TabIndex = 135
        Me.Label5.Text = "PLZ"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 193)
        Me.Label6.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(21, 13)
        Me.Label6.TabIndex = 135
        Me.Label6.Text = "Ort"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(3, 218)
        Me.Label7.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(43, 13)
        Me.Label7.TabIndex = 135
        Me.Label7.Text = "Telefon"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(3, 243)
        Me.Label8.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(32, 13)
        Me.Label8.TabIndex = 135
        Me.Label8.Text = "Email"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(3, 268)
        Me.Label9.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(92, 13)
        Me.Label9.TabIndex = 135
        Me.Label9.Text = "1.Verantwortlicher"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(3, 318)
        Me.Label10.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(92, 13)
        Me.Label10.TabIndex = 135
        Me.Label10.Text = "2.Verantwortlicher"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(3, 293)
        Me.Label11.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(43, 13)
        Me.Label11.TabIndex = 135
        Me.Label11.Text = "Telefon"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(3, 343)
        Me.Label12.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(43, 13)
        Me.Label12.TabIndex = 135
        Me.Label12.Text = "Telefon"
        '
        'tbWirtschaftskoerper
        '
        Me.tbWirtschaftskoerper.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbWirtschaftskoerper.Location = New System.Drawing.Point(153, 118)
        Me.tbWirtschaftskoerper.Name = "tbWirtschaftskoerper"
        Me.tbWirtschaftskoerper.Size = New System.Drawing.Size(384, 20)
        Me.tbWirtschaftskoerper.TabIndex = 136
        '
        'tbStrasse
        '
        Me.tbStrasse.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbStrasse.Location = New System.Drawing.Point(153, 143)
        Me.tbStrasse.Name = "tbStrasse"
        Me.tbStrasse.Size = New System.Drawing.Size(384, 20)
        Me.tbStrasse.TabIndex = 136
        '
        'tbPLZ
        '
        Me.tbPLZ.Location = New System.Drawing.Point(153, 168)
        Me.tbPLZ.Name = "tbPLZ"
        Me.tbPLZ.Size = New System.Drawing.Size(179, 20)
        Me.tbPLZ.TabIndex = 136
        '
        'tbOrt
        '
        Me.tbOrt.Location = New System.Drawing.Point(153, 193)
        Me.tbOrt.Name = "tbOrt"
        Me.tbOrt.Size = New System.Drawing.Size(179, 20)
        Me.tbOrt.TabIndex = 136
        '
        'tbTelefon
        '
        Me.tbTelefon.Location = New System.Drawing.Point(153, 218)
        Me.tbTelefon.Name = "tbTelefon"
        Me.tbTelefon.Size = New System.Drawing.Size(179, 20)
        Me.tbTelefon.TabIndex = 136
        '
        'tbErsteVerantwortlicher
        '
        Me.tbErsteVerantwortlicher.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbErsteVerantwortlicher.Location = New System.Drawing.Point(153, 268)
        Me.tbErsteVerantwortlicher.Name = "tbErsteVerantwortlicher"
        Me.tbErsteVerantwortlicher.Size = New System.Drawing.Size(384, 20)
        Me.tbErsteVerantwortlicher.TabIndex = 136
        '
        'tbEmail
        '
        Me.tbEmail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbEmail.Location = New System.Drawing.Point(153, 243)
        Me.tbEmail.Name = "tbEmail"
        Me.tbEmail.Size = New System.Drawing.Size(384, 20)
        Me.tbEmail.TabIndex = 136
        '
        'tbErsterTel
        '
        Me.tbErsterTel.Location = New System.Drawing.Point(153, 293)
        Me.tbErsterTel.Name = "tbErsterTel"
        Me.tbErsterTel.Size = New System.Drawing.Size(179, 20)
        Me.tbErsterTel.TabIndex = 136
        '
        'tbZweiterVerantwortlicher
        '
        Me.tbZweiterVerantwortlicher.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbZweiterVerantwortlicher.Location = New System.Drawing.Point(153, 318)
        Me.tbZweiterVerantwortlicher.Name = "tbZweiterVerantwortlicher"
        Me.tbZweiterVerantwortlicher.Size = New System.Drawing.Size(384, 20)
        Me.tbZweiterVerantwortlicher.TabIndex = 136
        '
        'tbZweiterTel
        '
        Me.tbZweiterTel.Location = New System.Drawing.Point(153, 343)
        Me.tbZweiterTel.Name = "tbZweiterTel"
        Me.tbZweiterTel.Size = New System.Drawing.Size(179, 20)
        Me.tbZweiterTel.TabIndex = 136
        '
        'cbLiegID
        '
        Me.cbLiegID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbLiegID.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbLiegID.FormattingEnabled = True
        Me.cbLiegID.Location = New System.Drawing.Point(153, 68)
        Me.cbLiegID.Name = "cbLiegID"
        Me.cbLiegID.Size = New System.Drawing.Size(384, 21)
        Me.cbLiegID.TabIndex = 137
        '
        'cbTyp
        '
        Me.cbTyp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbTyp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTyp.FormattingEnabled = True
        Me.cbTyp.Location = New System.Drawing.Point(153, 43)
        Me.cbTyp.Name = "cbTyp"
        Me.cbTyp.Size = New System.Drawing.Size(384, 21)
        Me.cbTyp.TabIndex = 138
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(3, 93)
        Me.Label15.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(38, 13)
        Me.Label15.TabIndex = 135
        Me.Label15.Text = "Objekt"
        '
        'cbObjekt
        '
        Me.cbObjekt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbObjekt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbObjekt.FormattingEnabled = True
        Me.cbObjekt.Location = New System.Drawing.Point(153, 93)
        Me.cbObjekt.Name = "cbObjekt"
        Me.cbObjekt.Size = New System.Drawing.Size(384, 21)
        Me.cbObjekt.TabIndex = 139
        '
        'cmdIpaSelect2
        '
        Me.cmdIpaSelect2.AutoSize = True
        Me.cmdIpaSelect2.BackgroundImage = CType(resources.GetObject("cmdIpaSelect2.BackgroundImage"), System.Drawing.Image)
        Me.cmdIpaSelect2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmdIpaSelect2.FlatAppearance.BorderSize = 0
        Me.cmdIpaSelect2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdIpaSelect2.ImageKey = "(Keine)"
        Me.cmdIpaSelect2.Location = New System.Drawing.Point(543, 318)
        Me.cmdIpaSelect2.MinimumSize = New System.Drawing.Size(21, 17)
        Me.cmdIpaSelect2.Name = "cmdIpaSelect2"
        Me.cmdIpaSelect2.Size = New System.Drawing.Size(21, 17)
        Me.cmdIpaSelect2.TabIndex = 111
        Me.cmdIpaSelect2.UseVisualStyleBackColor = True
        '
        'cmdIpaSelect
        '
        Me.cmdIpaSelect.AutoSize = True
        Me.cmdIpaSelect.BackgroundImage = CType(resources.GetObject("cmdIpaSelect.BackgroundImage"), System.Drawing.Image)
        Me.cmdIpaSelect.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmdIpaSelect.FlatAppearance.BorderSize = 0
        Me.cmdIpaSelect.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdIpaSelect.ImageKey = "(Keine)"
        Me.cmdIpaSelect.Location = New System.Drawing.Point(543, 268)
        Me.cmdIpaSelect.MinimumSize = New System.Drawing.Size(21, 17)
        Me.cmdIpaSelect.Name = "cmdIpaSelect"
        Me.cmdIpaSelect.Size = New System.Drawing.Size(21, 17)
        Me.cmdIpaSelect.TabIndex = 111
        Me.cmdIpaSelect.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel2.ColumnCount = 3
        Me.TableLayoutPanel1.SetColumnSpan(Me.TableLayoutPanel2, 2)
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 105.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.cmdAbschliessen, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.cmdSave, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.cmdClose, 2, 0)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(276, 593)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(292, 29)
        Me.TableLayoutPanel2.TabIndex = 134
        '
        'cmdAbschliessen
        '
        Me.cmdAbschliessen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAbschliessen.Location = New System.Drawing.Point(20, 3)
        Me.cmdAbschliessen.Name = "cmdAbschliessen"
        Me.cmdAbschliessen.Size = New System.Drawing.Size(82, 23)
        Me.cmdAbschliessen.TabIndex = 15
        Me.cmdAbschliessen.Text = "Abschließen"
        Me.cmdAbschliessen.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Image = CType(resources.GetObject("cmdSave.Image"), System.Drawing.Image)
        Me.cmdSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSave.Location = New System.Drawing.Point(108, 3)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(81, 23)
        Me.cmdSave.TabIndex = 0
        Me.cmdSave.Text = "Speichern"
        Me.cmdSave.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(201, 3)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(75, 23)
        Me.cmdClose.TabIndex = 1
        Me.cmdClose.Text = "Abbrechen"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'chkAufgelassen
        '
        Me.chkAufgelassen.AutoSize = True
        Me.chkAufgelassen.Location = New System.Drawing.Point(3, 593)
        Me.chkAufgelassen.Name = "chkAufgelassen"
        Me.chkAufgelassen.Size = New System.Drawing.Size(131, 17)
        Me.chkAufgelassen.TabIndex = 140
        Me.chkAufgelassen.Text = "Aufgelassen Anzeigen"
        Me.chkAufgelassen.UseVisualStyleBackColor = True
        '
        'cbOenace
        '
        Me.cbOenace.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbOenace.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbOenace.FormattingEnabled = True
        Me.cbOenace.Location = New System.Drawing.Point(153, 518)
        Me.cbOenace.Name = "cbOenace"
        Me.cbOenace.Size = New System.Drawing.Size(384, 21)
        Me.cbOenace.TabIndex = 137
        '
        'tbDatenlieferant
        '
        Me.tbDatenlieferant.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbDatenlieferant.Location = New System.Drawing.Point(153, 368)
        Me.tbDatenlieferant.MaxLength = 250
        Me.tbDatenlieferant.Name = "tbDatenlieferant"
        Me.tbDatenlieferant.Size = New System.Drawing.Size(384, 20)
        Me.tbDatenlieferant.TabIndex = 141
        '
        'cbHgt
        '
        Me.cbHgt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbHgt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbHgt.FormattingEnabled = True
        Me.cbHgt.Location = New System.Drawing.Point(153, 543)
        Me.cbHgt.Name = "cbHgt"
        Me.cbHgt.Size = New System.Drawing.Size(384, 21)
        Me.cbHgt.TabIndex = 137
        '
        'cmdDatenlieferant
        '
        Me.cmdDatenlieferant.AutoSize = True
        Me.cmdDatenlieferant.BackgroundImage = CType(resources.GetObject("cmdDatenlieferant.BackgroundImage"), System.Drawing.Image)
        Me.cmdDatenlieferant.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmdDatenlieferant.FlatAppearance.BorderSize = 0
        Me.cmdDatenlieferant.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdDatenlieferant.ImageKey = "(Keine)"
        Me.cmdDatenlieferant.Location = New System.Drawing.Point(543, 368)
        Me.cmdDatenlieferant.MinimumSize = New System.Drawing.Size(21, 17)
        Me.cmdDatenlieferant.Name = "cmdDatenlieferant"
        Me.cmdDatenlieferant.Size = New System.Drawing.Size(21, 17)
        Me.cmdDatenlieferant.TabIndex = 111
        Me.cmdDatenlieferant.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(3, 368)
        Me.Label16.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(73, 13)
        Me.Label16.TabIndex = 135
        Me.Label16.Text = "Datenlieferant"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(3, 518)
        Me.Label13.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(91, 13)
        Me.Label13.TabIndex = 135
        Me.Label13.Text = "Abteilung ÖNACE"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(3, 393)
        Me.Label17.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(43, 13)
        Me.Label17.TabIndex = 135
        Me.Label17.Text = "Telefon"
        '
        'tbTelDatenlieferant
        '
        Me.tbTelDatenlieferant.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbTelDatenlieferant.Location = New System.Drawing.Point(153, 393)
        Me.tbTelDatenlieferant.MaxLength = 150
        Me.tbTelDatenlieferant.Name = "tbTelDatenlieferant"
        Me.tbTelDatenlieferant.Size = New System.Drawing.Size(384, 20)
        Me.tbTelDatenlieferant.TabIndex = 142
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(3, 418)
        Me.Label18.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(82, 13)
        Me.Label18.TabIndex = 135
        Me.Label18.Text = "Datenlieferant 2"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(3, 468)
        Me.Label19.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(82, 13)
        Me.Label19.TabIndex = 135
        Me.Label19.Text = "Datenlieferant 3"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(3, 443)
        Me.Label20.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(52, 13)
        Me.Label20.TabIndex = 135
        Me.Label20.Text = "Telefon 2"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(3, 493)
        Me.Label21.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(52, 13)
        Me.Label21.TabIndex = 135
        Me.Label21.Text = "Telefon 3"
        '
        'tbDatenlieferant2
        '
        Me.tbDatenlieferant2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbDatenlieferant2.Location = New System.Drawing.Point(153, 418)
        Me.tbDatenlieferant2.Name = "tbDatenlieferant2"
        Me.tbDatenlieferant2.Size = New System.Drawing.Size(384, 20)
        Me.tbDatenlieferant2.TabIndex = 143
        '
        'tbTelDatenlieferant2
        '
        Me.tbTelDatenlieferant2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbTelDatenlieferant2.Location = New System.Drawing.Point(153, 443)
        Me.tbTelDatenlieferant2.Name = "tbTelDatenlieferant2"
        Me.tbTelDatenlieferant2.Size = New System.Drawing.Size(384, 20)
        Me.tbTelDatenlieferant2.TabIndex = 143
        '
        'tbDatenlieferant3
        '
        Me.tbDatenlieferant3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbDatenlieferant3.Location = New System.Drawing.Point(153, 468)
        Me.tbDatenlieferant3.Name = "tbDatenlieferant3"
        Me.tbDatenlieferant3.Size = New System.Drawing.Size(384, 20)
        Me.tbDatenlieferant3.TabIndex = 143
        '
        'tbTelDatenlieferant3
        '
        Me.tbTelDatenlieferant3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbTelDatenlieferant3.Location = New System.Drawing.Point(153, 493)
        Me.tbTelDatenlieferant3.Name = "tbTelDatenlieferant3"
        Me.tbTelDatenlieferant3.Size = New System.Drawing.Size(384, 20)
        Me.tbTelDatenlieferant3.TabIndex = 143
        '
        'cmdDatenlieferant2
        '
        Me.cmdDatenlieferant2.AutoSize = True
        Me.cmdDatenlieferant2.BackgroundImage = CType(resources.GetObject("cmdDatenlieferant2.BackgroundImage"), System.Drawing.Image)
        Me.cmdDatenlieferant2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmdDatenlieferant2.FlatAppearance.BorderSize = 0
        Me.cmdDatenlieferant2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdDatenlieferant2.ImageKey = "(Keine)"
        Me.cmdDatenlieferant2.Location = New System.Drawing.Point(543, 418)
        Me.cmdDatenlieferant2.MinimumSize = New System.Drawing.Size(21, 17)
        Me.cmdDatenlieferant2.Name = "cmdDatenlieferant2"
        Me.cmdDatenlieferant2.Size = New System.Drawing.Size(21, 17)
        Me.cmdDatenlieferant2.TabIndex = 144
        Me.cmdDatenlieferant2.UseVisualStyleBackColor = True
        '
        'cmdDatenlieferant3
        '
        Me.cmdDatenlieferant3.AutoSize = True
        Me.cmdDatenlieferant3.BackgroundImage = CType(resources.GetObject("cmdDatenlieferant3.BackgroundImage"), System.Drawing.Image)
        Me.cmdDatenlieferant3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmdDatenlieferant3.FlatAppearance.BorderSize = 0
        Me.cmdDatenlieferant3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdDatenlieferant3.ImageKey = "(Keine)"
        Me.cmdDatenlieferant3.Location = New System.Drawing.Point(543, 468)
        Me.cmdDatenlieferant3.MinimumSize = New System.Drawing.Size(21, 17)
        Me.cmdDatenlieferant3.Name = "cmdDatenlieferant3"
        Me.cmdDatenlieferant3.Size = New System.Drawing.Size(21, 17)
        Me.cmdDatenlieferant3.TabIndex = 145
        Me.cmdDatenlieferant3.UseVisualStyleBackColor = True
        '
        'cmdHGTZuw
        '
        Me.cmdHGTZuw.Image = Global.GarlaRen.My.Resources.Resources.verschieben
        Me.cmdHGTZuw.Location = New System.Drawing.Point(543, 543)
        Me.cmdHGTZuw.Name = "cmdHGTZuw"
        Me.cmdHGTZuw.Size = New System.Drawing.Size(25, 19)
        Me.cmdHGTZuw.TabIndex = 146
        Me.cmdHGTZuw.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(3, 568)
        Me.Label14.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(66, 13)
        Me.Label14.TabIndex = 135
        Me.Label14.Text = "HGT Station"
        Me.Label14.Visible = False
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(3, 543)
        Me.Label22.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(111, 13)
        Me.Label22.TabIndex = 135
        Me.Label22.Text = "Adresse Heizgradtage"
        '
        'tbStation
        '
        Me.tbStation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbStation.Location = New System.Drawing.Point(153, 568)
        Me.tbStation.Name = "tbStation"
        Me.tbStation.Size = New System.Drawing.Size(384, 20)
        Me.tbStation.TabIndex = 147
        Me.tbStation.Visible = False
        '
        'FAddEbbPool
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(571, 647)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FAddEbbPool"
        Me.Text = "EBB-Pool Anlegen"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lbueberschrift As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents tbWirtschaftskoerper As System.Windows.Forms.TextBox
    Friend WithEvents tbStrasse As System.Windows.Forms.TextBox
    Friend WithEvents tbPLZ As System.Windows.Forms.TextBox
    Friend WithEvents tbOrt As System.Windows.Forms.TextBox
    Friend WithEvents tbTelefon As System.Windows.Forms.TextBox
    Friend WithEvents tbErsteVerantwortlicher As System.Windows.Forms.TextBox
    Friend WithEvents tbEmail As System.Windows.Forms.TextBox
    Friend WithEvents tbErsterTel As System.Windows.Forms.TextBox
    Friend WithEvents tbZweiterVerantwortlicher As System.Windows.Forms.TextBox
    Friend WithEvents tbZweiterTel As System.Windows.Forms.TextBox
    Friend WithEvents cbLiegID As System.Windows.Forms.ComboBox
    Friend WithEvents cbOenace As System.Windows.Forms.ComboBox
    Friend WithEvents cbHgt As System.Windows.Forms.ComboBox
    Friend WithEvents cbTyp As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents cbObjekt As System.Windows.Forms.ComboBox
    Friend WithEvents chkAufgelassen As System.Windows.Forms.CheckBox
    Friend WithEvents cmdAbschliessen As System.Windows.Forms.Button
    Friend WithEvents cmdIpaSelect2 As System.Windows.Forms.Button
    Friend WithEvents cmdIpaSelect As System.Windows.Forms.Button
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents tbDatenlieferant As System.Windows.Forms.TextBox
    Friend WithEvents tbTelDatenlieferant As System.Windows.Forms.TextBox
    Friend WithEvents cmdDatenlieferant As System.Windows.Forms.Button
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents tbDatenlieferant2 As System.Windows.Forms.TextBox
    Friend WithEvents tbTelDatenlieferant2 As System.Windows.Forms.TextBox
    Friend WithEvents tbDatenlieferant3 As System.Windows.Forms.TextBox
    Friend WithEvents tbTelDatenlieferant3 As System.Windows.Forms.TextBox
    Friend WithEvents cmdDatenlieferant2 As System.Windows.Forms.Button
    Friend WithEvents cmdDatenlieferant3 As System.Windows.Forms.Button
    Friend WithEvents cmdHGTZuw As System.Windows.Forms.Button
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents tbStation As System.Windows.Forms.TextBox
End Class
