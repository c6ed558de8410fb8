<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FGenerateVerbrauchEnergie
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
        Me.btnAbbrechen = New System.Windows.Forms.Button()
        Me.btnErstellen = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbBis = New System.Windows.Forms.ComboBox()
        Me.cmbVon = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'btnAbbrechen
        '
        Me.btnAbbrechen.Location = New System.Drawing.Point(243, 181)
        Me.btnAbbrechen.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnAbbrechen.Name = "btnAbbrechen"
        Me.btnAbbrechen.Size = New System.Drawing.Size(84, 23)
        Me.btnAbbrechen.TabIndex = 11
        Me.btnAbbrechen.Text = "Abbrechen"
        Me.btnAbbrechen.UseVisualStyleBackColor = True
        '
        'btnErstellen
        '
        Me.btnErstellen.Location = New System.Drawing.Point(343, 181)
        Me.btnErstellen.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnErstellen.Name = "btnErstellen"
        Me.btnErstellen.Size = New System.Drawing.Size(79, 23)
        Me.btnErstellen.TabIndex = 10
        Me.btnErstellen.Text = "Erstellen"
        Me.btnErstellen.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(61, 98)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(26, 16)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Bis"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(61, 55)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(31, 16)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Von"
        '
        'cmbBis
        '
        Me.cmbBis.FormattingEnabled = True
        Me.cmbBis.Location = New System.Drawing.Point(109, 98)
        Me.cmbBis.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmbBis.Name = "cmbBis"
        Me.cmbBis.Size = New System.Drawing.Size(247, 24)
        Me.cmbBis.TabIndex = 7
        '
        'cmbVon
        '
        Me.cmbVon.FormattingEnabled = True
        Me.cmbVon.Location = New System.Drawing.Point(109, 47)
        Me.cmbVon.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cmbVon.Name = "cmbVon"
        Me.cmbVon.Size = New System.Drawing.Size(247, 24)
        Me.cmbVon.TabIndex = 6
        '
        'FGenerateVerbrauchEnergie
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(435, 219)
        Me.Controls.Add(Me.btnAbbrechen)
        Me.Controls.Add(Me.btnErstellen)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbBis)
        Me.Controls.Add(Me.cmbVon)
        Me.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Name = "FGenerateVerbrauchEnergie"
        Me.Text = "Verbräuche generieren"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnAbbrechen As System.Windows.Forms.Button
    Friend WithEvents btnErstellen As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbBis As System.Windows.Forms.ComboBox
    Friend WithEvents cmbVon As System.Windows.Forms.ComboBox

End Class
