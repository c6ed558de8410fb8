<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FGenerateVerbrauch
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmbVon = New System.Windows.Forms.ComboBox()
        Me.cmbBis = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnErstellen = New System.Windows.Forms.Button()
        Me.btnAbbrechen = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'cmbVon
        '
        Me.cmbVon.FormattingEnabled = True
        Me.cmbVon.Items.AddRange(New Object() {"2023,", "2024,", "2025,", "2026"})
        Me.cmbVon.Location = New System.Drawing.Point(113, 56)
        Me.cmbVon.Name = "cmbVon"
        Me.cmbVon.Size = New System.Drawing.Size(246, 24)
        Me.cmbVon.TabIndex = 0
        '
        'cmbBis
        '
        Me.cmbBis.FormattingEnabled = True
        Me.cmbBis.Items.AddRange(New Object() {"2024,", "2025,", "2026,", "2027"})
        Me.cmbBis.Location = New System.Drawing.Point(113, 107)
        Me.cmbBis.Name = "cmbBis"
        Me.cmbBis.Size = New System.Drawing.Size(246, 24)
        Me.cmbBis.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(65, 64)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(31, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Von"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(65, 107)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(26, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Bis"
        '
        'btnErstellen
        '
        Me.btnErstellen.Location = New System.Drawing.Point(347, 190)
        Me.btnErstellen.Name = "btnErstellen"
        Me.btnErstellen.Size = New System.Drawing.Size(79, 23)
        Me.btnErstellen.TabIndex = 4
        Me.btnErstellen.Text = "Erstellen"
        Me.btnErstellen.UseVisualStyleBackColor = True
        '
        'btnAbbrechen
        '
        Me.btnAbbrechen.Location = New System.Drawing.Point(247, 190)
        Me.btnAbbrechen.Name = "btnAbbrechen"
        Me.btnAbbrechen.Size = New System.Drawing.Size(84, 23)
        Me.btnAbbrechen.TabIndex = 5
        Me.btnAbbrechen.Text = "Abbrechen"
        Me.btnAbbrechen.UseVisualStyleBackColor = True
        '
        'FGenerateVerbrauch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnAbbrechen)
        Me.Controls.Add(Me.btnErstellen)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbBis)
        Me.Controls.Add(Me.cmbVon)
        Me.Name = "FGenerateVerbrauch"
        Me.Size = New System.Drawing.Size(446, 231)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cmbVon As System.Windows.Forms.ComboBox
    Friend WithEvents cmbBis As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnErstellen As System.Windows.Forms.Button
    Friend WithEvents btnAbbrechen As System.Windows.Forms.Button

End Class
