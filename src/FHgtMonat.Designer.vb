<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FHgtMonat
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FHgtMonat))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.tbJan = New System.Windows.Forms.TextBox()
        Me.tbFeb = New System.Windows.Forms.TextBox()
        Me.tbMar = New System.Windows.Forms.TextBox()
        Me.tbApril = New System.Windows.Forms.TextBox()
        Me.tbMai = New System.Windows.Forms.TextBox()
        Me.tbJuni = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.tbJuli = New System.Windows.Forms.TextBox()
        Me.tbAugust = New System.Windows.Forms.TextBox()
        Me.tbSeptember = New System.Windows.Forms.TextBox()
        Me.tbOktober = New System.Windows.Forms.TextBox()
        Me.tbNovember = New System.Windows.Forms.TextBox()
        Me.tbDezember = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.lbOrt = New System.Windows.Forms.Label()
        Me.lbJahr = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdAbschliessen = New System.Windows.Forms.Button()
        Me.cmdCopyHGT = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.SystemColors.Window
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 141.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 78.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 196.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Label10, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.Label6, 0, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.tbJan, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.tbFeb, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.tbMar, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.tbApril, 1, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.tbMai, 1, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.tbJuni, 1, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.Label7, 2, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label8, 2, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Label9, 2, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Label11, 2, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.Label12, 2, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.Label13, 2, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.tbJuli, 3, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.tbAugust, 3, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.tbSeptember, 3, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.tbOktober, 3, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.tbNovember, 3, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.tbDezember, 3, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.Label14, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label15, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lbOrt, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lbJahr, 3, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.FlowLayoutPanel1, 1, 9)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 10
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(535, 273)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.Label10, 2)
        Me.Label10.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(3, 5)
        Me.Label10.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(195, 19)
        Me.Label10.TabIndex = 105
        Me.Label10.Text = "Monatsbearbeitung HGT"
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.AccentColor
        Me.TableLayoutPanel1.SetColumnSpan(Me.Panel2, 4)
        Me.Panel2.Location = New System.Drawing.Point(3, 66)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(529, 3)
        Me.Panel2.TabIndex = 12
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 83)
        Me.Label1.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 106
        Me.Label1.Text = "Jänner"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 108)
        Me.Label2.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(43, 13)
        Me.Label2.TabIndex = 106
        Me.Label2.Text = "Februar"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 133)
        Me.Label3.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(30, 13)
        Me.Label3.TabIndex = 106
        Me.Label3.Text = "März"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 158)
        Me.Label4.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(27, 13)
        Me.Label4.TabIndex = 106
        Me.Label4.Text = "April"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 183)
        Me.Label5.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(24, 13)
        Me.Label5.TabIndex = 106
        Me.Label5.Text = "Mai"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 209)
        Me.Label6.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(26, 13)
        Me.Label6.TabIndex = 106
        Me.Label6.Text = "Juni"
        '
        'tbJan
        '
        Me.tbJan.Location = New System.Drawing.Point(123, 83)
        Me.tbJan.Name = "tbJan"
        Me.tbJan.Size = New System.Drawing.Size(100, 20)
        Me.tbJan.TabIndex = 107
        '
        'tbFeb
        '
        Me.tbFeb.Location = New System.Drawing.Point(123, 108)
        Me.tbFeb.Name = "tbFeb"
        Me.tbFeb.Size = New System.Drawing.Size(100, 20)
        Me.tbFeb.TabIndex = 107
        '
        'tbMar
        '
        Me.tbMar.Location = New System.Drawing.Point(123, 133)
        Me.tbMar.Name = "tbMar"
        Me.tbMar.Size = New System.Drawing.Size(100, 20)
        Me.tbMar.TabIndex = 107
        '
        'tbApril
        '
        Me.tbApril.Location = New System.Drawing.Point(123, 158)
        Me.tbApril.Name = "tbApril"
        Me.tbApril.Size = New System.Drawing.Size(100, 20)
        Me.tbApril.TabIndex = 107
        '
        'tbMai
        '
        Me.tbMai.Location = New System.Drawing.Point(123, 183)
        Me.tbMai.Name = "tbMai"
        Me.tbMai.Size = New System.Drawing.Size(100, 20)
        Me.tbMai.TabIndex = 107
        '
        'tbJuni
        '
        Me.tbJuni.Location = New System.Drawing.Point(123, 209)
        Me.tbJuni.Name = "tbJuni"
        Me.tbJuni.Size = New System.Drawing.Size(100, 20)
        Me.tbJuni.TabIndex = 107
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(264, 83)
        Me.Label7.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(22, 13)
        Me.Label7.TabIndex = 106
        Me.Label7.Text = "Juli"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(264, 108)
        Me.Label8.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(40, 13)
        Me.Label8.TabIndex = 106
        Me.Label8.Text = "August"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(264, 133)
        Me.Label9.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(58, 13)
        Me.Label9.TabIndex = 106
        Me.Label9.Text = "September"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(264, 158)
        Me.Label11.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(45, 13)
        Me.Label11.TabIndex = 106
        Me.Label11.Text = "Oktober"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(264, 183)
        Me.Label12.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(56, 13)
        Me.Label12.TabIndex = 106
        Me.Label12.Text = "November"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(264, 209)
        Me.Label13.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(55, 13)
        Me.Label13.TabIndex = 106
        Me.Label13.Text = "Dezember"
        '
        'tbJuli
        '
        Me.tbJuli.Location = New System.Drawing.Point(342, 83)
        Me.tbJuli.Name = "tbJuli"
        Me.tbJuli.Size = New System.Drawing.Size(100, 20)
        Me.tbJuli.TabIndex = 107
        '
        'tbAugust
        '
        Me.tbAugust.Location = New System.Drawing.Point(342, 108)
        Me.tbAugust.Name = "tbAugust"
        Me.tbAugust.Size = New System.Drawing.Size(100, 20)
        Me.tbAugust.TabIndex = 107
        '
        'tbSeptember
        '
        Me.tbSeptember.Location = New System.Drawing.Point(342, 133)
        Me.tbSeptember.Name = "tbSeptember"
        Me.tbSeptember.Size = New System.Drawing.Size(100, 20)
        Me.tbSeptember.TabIndex = 107
        '
        'tbOktober
        '
        Me.tbOktober.Location = New System.Drawing.Point(342, 158)
        Me.tbOktober.Name = "tbOktober"
        Me.tbOktober.Size = New System.Drawing.Size(100, 20)
        Me.tbOktober.TabIndex = 107
        '
        'tbNovember
        '
        Me.tbNovember.Location = New System.Drawing.Point(342, 183)
        Me.tbNovember.Name = "tbNovember"
        Me.tbNovember.Size = New System.Drawing.Size(100, 20)
        Me.tbNovember.TabIndex = 107
        '
        'tbDezember
        '
        Me.tbDezember.Location = New System.Drawing.Point(342, 209)
        Me.tbDezember.Name = "tbDezember"
        Me.tbDezember.Size = New System.Drawing.Size(100, 20)
        Me.tbDezember.TabIndex = 107
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(3, 35)
        Me.Label14.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(21, 13)
        Me.Label14.TabIndex = 109
        Me.Label14.Text = "Ort"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(264, 35)
        Me.Label15.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(27, 13)
        Me.Label15.TabIndex = 110
        Me.Label15.Text = "Jahr"
        '
        'lbOrt
        '
        Me.lbOrt.AutoSize = True
        Me.lbOrt.Location = New System.Drawing.Point(123, 35)
        Me.lbOrt.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lbOrt.Name = "lbOrt"
        Me.lbOrt.Size = New System.Drawing.Size(45, 13)
        Me.lbOrt.TabIndex = 111
        Me.lbOrt.Text = "Label16"
        '
        'lbJahr
        '
        Me.lbJahr.AutoSize = True
        Me.lbJahr.Location = New System.Drawing.Point(342, 35)
        Me.lbJahr.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lbJahr.Name = "lbJahr"
        Me.lbJahr.Size = New System.Drawing.Size(45, 13)
        Me.lbJahr.TabIndex = 112
        Me.lbJahr.Text = "Label17"
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.FlowLayoutPanel1, 3)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdExit)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdSave)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdAbschliessen)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdCopyHGT)
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(123, 237)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(409, 33)
        Me.FlowLayoutPanel1.TabIndex = 113
        '
        'cmdExit
        '
        Me.cmdExit.Image = My.Resources.Resources.delete
        Me.cmdExit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdExit.Location = New System.Drawing.Point(328, 3)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(78, 23)
        Me.cmdExit.TabIndex = 10
        Me.cmdExit.Text = "Schließen"
        Me.cmdExit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSave.Enabled = False
        Me.cmdSave.Image = My.Resources.Resources.icon_save
        Me.cmdSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSave.Location = New System.Drawing.Point(241, 3)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(81, 23)
        Me.cmdSave.TabIndex = 11
        Me.cmdSave.Text = "Speichern"
        Me.cmdSave.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdAbschliessen
        '
        Me.cmdAbschliessen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAbschliessen.Location = New System.Drawing.Point(153, 3)
        Me.cmdAbschliessen.Name = "cmdAbschliessen"
        Me.cmdAbschliessen.Size = New System.Drawing.Size(82, 23)
        Me.cmdAbschliessen.TabIndex = 12
        Me.cmdAbschliessen.Text = "Abschließen"
        Me.cmdAbschliessen.UseVisualStyleBackColor = True
        '
        'cmdCopyHGT
        '
        Me.cmdCopyHGT.Image = CType(resources.GetObject("cmdCopyHGT.Image"), System.Drawing.Image)
        Me.cmdCopyHGT.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdCopyHGT.Location = New System.Drawing.Point(44, 3)
        Me.cmdCopyHGT.Name = "cmdCopyHGT"
        Me.cmdCopyHGT.Size = New System.Drawing.Size(103, 23)
        Me.cmdCopyHGT.TabIndex = 13
        Me.cmdCopyHGT.Text = "HGT kopieren"
        Me.cmdCopyHGT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdCopyHGT.UseVisualStyleBackColor = True
        '
        'FHgtMonat
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(535, 273)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "FHgtMonat"
        Me.Text = "Monatsbearbeitung HGT"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label10 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents tbJan As TextBox
    Friend WithEvents tbFeb As TextBox
    Friend WithEvents tbMar As TextBox
    Friend WithEvents tbApril As TextBox
    Friend WithEvents tbMai As TextBox
    Friend WithEvents tbJuni As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents tbJuli As TextBox
    Friend WithEvents tbAugust As TextBox
    Friend WithEvents tbSeptember As TextBox
    Friend WithEvents tbOktober As TextBox
    Friend WithEvents tbNovember As TextBox
    Friend WithEvents tbDezember As TextBox
    Friend WithEvents cmdSave As Button
    Friend WithEvents cmdExit As Button
    Friend WithEvents Label14 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents lbOrt As Label
    Friend WithEvents lbJahr As Label
    Friend WithEvents cmdAbschliessen As Button
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents cmdCopyHGT As Button
End Class
