<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FEnergieEdit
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
        Me.lbName = New System.Windows.Forms.Label()
        Me.tbName = New System.Windows.Forms.TextBox()
        Me.lbKurzbez = New System.Windows.Forms.Label()
        Me.tbKurzbez = New System.Windows.Forms.TextBox()
        Me.lbEinheit = New System.Windows.Forms.Label()
        Me.tbEinheit = New System.Windows.Forms.TextBox()
        Me.lbEnArt = New System.Windows.Forms.Label()
        Me.cbEnArt = New System.Windows.Forms.ComboBox()
        Me.lbGruppe = New System.Windows.Forms.Label()
        Me.cbGruppe = New System.Windows.Forms.ComboBox()
        Me.lbHeizwert = New System.Windows.Forms.Label()
        Me.tbHeizwert = New System.Windows.Forms.TextBox()
        Me.lbEh = New System.Windows.Forms.Label()
        Me.tbEh = New System.Windows.Forms.TextBox()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lbName
        '
        Me.lbName.AutoSize = True
        Me.lbName.Location = New System.Drawing.Point(12, 18)
        Me.lbName.Name = "lbName"
        Me.lbName.TabIndex = 0
        Me.lbName.Text = "Bezeichnung"
        '
        'tbName
        '
        Me.tbName.Location = New System.Drawing.Point(130, 15)
        Me.tbName.Name = "tbName"
        Me.tbName.Size = New System.Drawing.Size(250, 20)
        Me.tbName.TabIndex = 1
        '
        'lbKurzbez
        '
        Me.lbKurzbez.AutoSize = True
        Me.lbKurzbez.Location = New System.Drawing.Point(12, 46)
        Me.lbKurzbez.Name = "lbKurzbez"
        Me.lbKurzbez.TabIndex = 2
        Me.lbKurzbez.Text = "Kurzbezeichnung"
        '
        'tbKurzbez
        '
        Me.tbKurzbez.Location = New System.Drawing.Point(130, 43)
        Me.tbKurzbez.Name = "tbKurzbez"
        Me.tbKurzbez.Size = New System.Drawing.Size(250, 20)
        Me.tbKurzbez.TabIndex = 3
        '
        'lbEinheit
        '
        Me.lbEinheit.AutoSize = True
        Me.lbEinheit.Location = New System.Drawing.Point(12, 74)
        Me.lbEinheit.Name = "lbEinheit"
        Me.lbEinheit.TabIndex = 4
        Me.lbEinheit.Text = "Einheit"
        '
        'tbEinheit
        '
        Me.tbEinheit.Location = New System.Drawing.Point(130, 71)
        Me.tbEinheit.Name = "tbEinheit"
        Me.tbEinheit.Size = New System.Drawing.Size(250, 20)
        Me.tbEinheit.TabIndex = 5
        '
        'lbEnArt
        '
        Me.lbEnArt.AutoSize = True
        Me.lbEnArt.Location = New System.Drawing.Point(12, 102)
        Me.lbEnArt.Name = "lbEnArt"
        Me.lbEnArt.TabIndex = 6
        Me.lbEnArt.Text = "Energieart"
        '
        'cbEnArt
        '
        Me.cbEnArt.Items.AddRange(New Object() {"W", "E", "WA"})
        Me.cbEnArt.Location = New System.Drawing.Point(130, 99)
        Me.cbEnArt.Name = "cbEnArt"
        Me.cbEnArt.Size = New System.Drawing.Size(250, 20)
        Me.cbEnArt.TabIndex = 7
        '
        'lbGruppe
        '
        Me.lbGruppe.AutoSize = True
        Me.lbGruppe.Location = New System.Drawing.Point(12, 130)
        Me.lbGruppe.Name = "lbGruppe"
        Me.lbGruppe.TabIndex = 8
        Me.lbGruppe.Text = "Tarifgruppe"
        '
        'cbGruppe
        '
        Me.cbGruppe.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbGruppe.Location = New System.Drawing.Point(130, 127)
        Me.cbGruppe.Name = "cbGruppe"
        Me.cbGruppe.Size = New System.Drawing.Size(250, 20)
        Me.cbGruppe.TabIndex = 9
        '
        'lbHeizwert
        '
        Me.lbHeizwert.AutoSize = True
        Me.lbHeizwert.Location = New System.Drawing.Point(12, 158)
        Me.lbHeizwert.Name = "lbHeizwert"
        Me.lbHeizwert.TabIndex = 10
        Me.lbHeizwert.Text = "Heizwert"
        '
        'tbHeizwert
        '
        Me.tbHeizwert.Location = New System.Drawing.Point(130, 155)
        Me.tbHeizwert.Name = "tbHeizwert"
        Me.tbHeizwert.Size = New System.Drawing.Size(250, 20)
        Me.tbHeizwert.TabIndex = 11
        '
        'lbEh
        '
        Me.lbEh.AutoSize = True
        Me.lbEh.Location = New System.Drawing.Point(12, 186)
        Me.lbEh.Name = "lbEh"
        Me.lbEh.TabIndex = 12
        Me.lbEh.Text = "Einheit Heizwert"
        '
        'tbEh
        '
        Me.tbEh.Location = New System.Drawing.Point(130, 183)
        Me.tbEh.Name = "tbEh"
        Me.tbEh.Size = New System.Drawing.Size(250, 20)
        Me.tbEh.TabIndex = 13
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(224, 221)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(75, 23)
        Me.cmdSave.TabIndex = 14
        Me.cmdSave.Text = "Speichern"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(305, 221)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(75, 23)
        Me.cmdExit.TabIndex = 15
        Me.cmdExit.Text = "Abbrechen"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'FEnergieEdit
        '
        Me.AcceptButton = Me.cmdSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdExit
        Me.ClientSize = New System.Drawing.Size(394, 256)
        Me.Controls.Add(Me.lbName)
        Me.Controls.Add(Me.tbName)
        Me.Controls.Add(Me.lbKurzbez)
        Me.Controls.Add(Me.tbKurzbez)
        Me.Controls.Add(Me.lbEinheit)
        Me.Controls.Add(Me.tbEinheit)
        Me.Controls.Add(Me.lbEnArt)
        Me.Controls.Add(Me.cbEnArt)
        Me.Controls.Add(Me.lbGruppe)
        Me.Controls.Add(Me.cbGruppe)
        Me.Controls.Add(Me.lbHeizwert)
        Me.Controls.Add(Me.tbHeizwert)
        Me.Controls.Add(Me.lbEh)
        Me.Controls.Add(Me.tbEh)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdExit)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FEnergieEdit"
        Me.Text = "Energieträger bearbeiten"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbName As System.Windows.Forms.Label
    Friend WithEvents tbName As System.Windows.Forms.TextBox
    Friend WithEvents lbKurzbez As System.Windows.Forms.Label
    Friend WithEvents tbKurzbez As System.Windows.Forms.TextBox
    Friend WithEvents lbEinheit As System.Windows.Forms.Label
    Friend WithEvents tbEinheit As System.Windows.Forms.TextBox
    Friend WithEvents lbEnArt As System.Windows.Forms.Label
    Friend WithEvents cbEnArt As System.Windows.Forms.ComboBox
    Friend WithEvents lbGruppe As System.Windows.Forms.Label
    Friend WithEvents cbGruppe As System.Windows.Forms.ComboBox
    Friend WithEvents lbHeizwert As System.Windows.Forms.Label
    Friend WithEvents tbHeizwert As System.Windows.Forms.TextBox
    Friend WithEvents lbEh As System.Windows.Forms.Label
    Friend WithEvents tbEh As System.Windows.Forms.TextBox
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
End Class
