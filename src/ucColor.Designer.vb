<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucColor
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucColor))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.cmdDefaultColorSetzen = New System.Windows.Forms.Button()
        Me.lbueberschrift = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lbUsername = New System.Windows.Forms.Label()
        Me.tbFarbe1 = New System.Windows.Forms.TextBox()
        Me.tbFarbe2 = New System.Windows.Forms.TextBox()
        Me.tbSelectedFarbe = New System.Windows.Forms.TextBox()
        Me.cmdFarbauswahl1 = New System.Windows.Forms.Button()
        Me.cmdFarbauswahl2 = New System.Windows.Forms.Button()
        Me.cmdSelectedFarbe = New System.Windows.Forms.Button()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.BackColor = System.Drawing.SystemColors.Window
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 161.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 65.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Panel3, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.lbueberschrift, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.lbUsername, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.tbFarbe1, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.tbFarbe2, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.tbSelectedFarbe, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdFarbauswahl1, 2, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdFarbauswahl2, 2, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdSelectedFarbe, 2, 5)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 8
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(351, 222)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.AccentColor
        Me.TableLayoutPanel1.SetColumnSpan(Me.Panel3, 3)
        Me.Panel3.Location = New System.Drawing.Point(3, 33)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(345, 3)
        Me.Panel3.TabIndex = 116
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel2.ColumnCount = 3
        Me.TableLayoutPanel1.SetColumnSpan(Me.TableLayoutPanel2, 3)
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 137.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 55.91398!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 44.08602!))
        Me.TableLayoutPanel2.Controls.Add(Me.cmdSave, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.cmdExit, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.cmdDefaultColorSetzen, 0, 0)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(25, 191)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(323, 28)
        Me.TableLayoutPanel2.TabIndex = 108
        '
        'cmdSave
        '
        Me.cmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSave.Enabled = False
        Me.cmdSave.Image = CType(resources.GetObject("cmdSave.Image"), System.Drawing.Image)
        Me.cmdSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSave.Location = New System.Drawing.Point(158, 3)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(80, 22)
        Me.cmdSave.TabIndex = 0
        Me.cmdSave.Text = "Speichern"
        Me.cmdSave.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(244, 3)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(75, 22)
        Me.cmdExit.TabIndex = 1
        Me.cmdExit.Text = "Schließen"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'cmdDefaultColorSetzen
        '
        Me.cmdDefaultColorSetzen.Location = New System.Drawing.Point(3, 3)
        Me.cmdDefaultColorSetzen.Name = "cmdDefaultColorSetzen"
        Me.cmdDefaultColorSetzen.Size = New System.Drawing.Size(114, 22)
        Me.cmdDefaultColorSetzen.TabIndex = 122
        Me.cmdDefaultColorSetzen.Text = "Default  Farben"
        Me.cmdDefaultColorSetzen.UseVisualStyleBackColor = True
        '
        'lbueberschrift
        '
        Me.lbueberschrift.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.lbueberschrift, 3)
        Me.lbueberschrift.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbueberschrift.Location = New System.Drawing.Point(3, 5)
        Me.lbueberschrift.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.lbueberschrift.Name = "lbueberschrift"
        Me.lbueberschrift.Size = New System.Drawing.Size(287, 19)
        Me.lbueberschrift.TabIndex = 109
        Me.lbueberschrift.Text = "Farbauswahl für Verbrauchseingabe"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 43)
        Me.Label1.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 13)
        Me.Label1.TabIndex = 117
        Me.Label1.Text = "Farbauswahl für :"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 70)
        Me.Label2.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(84, 13)
        Me.Label2.TabIndex = 117
        Me.Label2.Text = "Farbe für 1.Zeile"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 100)
        Me.Label3.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(84, 13)
        Me.Label3.TabIndex = 117
        Me.Label3.Text = "Farbe für 2.Zeile"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 130)
        Me.Label4.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(117, 13)
        Me.Label4.TabIndex = 117
        Me.Label4.Text = "Farbe für Eingabe Zelle"
        '
        'lbUsername
        '
        Me.lbUsername.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.lbUsername, 2)
        Me.lbUsername.Location = New System.Drawing.Point(164, 43)
        Me.lbUsername.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.lbUsername.Name = "lbUsername"
        Me.lbUsername.Size = New System.Drawing.Size(61, 13)
        Me.lbUsername.TabIndex = 117
        Me.lbUsername.Text = "lbusername"
        '
        'tbFarbe1
        '
        Me.tbFarbe1.Location = New System.Drawing.Point(164, 68)
        Me.tbFarbe1.Name = "tbFarbe1"
        Me.tbFarbe1.Size = New System.Drawing.Size(53, 20)
        Me.tbFarbe1.TabIndex = 118
        Me.tbFarbe1.Text = "Testtext"
        '
        'tbFarbe2
        '
        Me.tbFarbe2.Location = New System.Drawing.Point(164, 98)
        Me.tbFarbe2.Name = "tbFarbe2"
        Me.tbFarbe2.Size = New System.Drawing.Size(53, 20)
        Me.tbFarbe2.TabIndex = 118
        Me.tbFarbe2.Text = "Testtext"
        '
        'tbSelectedFarbe
        '
        Me.tbSelectedFarbe.Location = New System.Drawing.Point(164, 128)
        Me.tbSelectedFarbe.Name = "tbSelectedFarbe"
        Me.tbSelectedFarbe.Size = New System.Drawing.Size(53, 20)
        Me.tbSelectedFarbe.TabIndex = 118
        Me.tbSelectedFarbe.Text = "Testtext"
        '
        'cmdFarbauswahl1
        '
        Me.cmdFarbauswahl1.Location = New System.Drawing.Point(229, 68)
        Me.cmdFarbauswahl1.Name = "cmdFarbauswahl1"
        Me.cmdFarbauswahl1.Size = New System.Drawing.Size(75, 20)
        Me.cmdFarbauswahl1.TabIndex = 119
        Me.cmdFarbauswahl1.Text = "Farbauswahl"
        Me.cmdFarbauswahl1.UseVisualStyleBackColor = True
        '
        'cmdFarbauswahl2
        '
        Me.cmdFarbauswahl2.Location = New System.Drawing.Point(229, 98)
        Me.cmdFarbauswahl2.Name = "cmdFarbauswahl2"
        Me.cmdFarbauswahl2.Size = New System.Drawing.Size(75, 23)
        Me.cmdFarbauswahl2.TabIndex = 120
        Me.cmdFarbauswahl2.Text = "Farbauswahl"
        Me.cmdFarbauswahl2.UseVisualStyleBackColor = True
        '
        'cmdSelectedFarbe
        '
        Me.cmdSelectedFarbe.Location = New System.Drawing.Point(229, 128)
        Me.cmdSelectedFarbe.Name = "cmdSelectedFarbe"
        Me.cmdSelectedFarbe.Size = New System.Drawing.Size(75, 23)
        Me.cmdSelectedFarbe.TabIndex = 121
        Me.cmdSelectedFarbe.Text = "Farbauswahl"
        Me.cmdSelectedFarbe.UseVisualStyleBackColor = True
        '
        'ColorDialog1
        '
        Me.ColorDialog1.AllowFullOpen = False
        Me.ColorDialog1.SolidColorOnly = True
        '
        'ucColor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "ucColor"
        Me.Size = New System.Drawing.Size(351, 222)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents cmdSave As Button
    Friend WithEvents cmdExit As Button
    Friend WithEvents lbueberschrift As Label
    Friend WithEvents Panel3 As Panel
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents lbUsername As Label
    Friend WithEvents tbFarbe1 As TextBox
    Friend WithEvents tbFarbe2 As TextBox
    Friend WithEvents tbSelectedFarbe As TextBox
    Friend WithEvents cmdFarbauswahl1 As Button
    Friend WithEvents cmdFarbauswahl2 As Button
    Friend WithEvents cmdSelectedFarbe As Button
    Friend WithEvents ColorDialog1 As ColorDialog
    Friend WithEvents cmdDefaultColorSetzen As Button
End Class
