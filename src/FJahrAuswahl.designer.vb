<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FJahrAuswahl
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
    Me.cmbJahr = New System.Windows.Forms.ComboBox
    Me.btnOK = New System.Windows.Forms.Button
    Me.SuspendLayout()
    '
    'cmbJahr
    '
    Me.cmbJahr.FormattingEnabled = True
    Me.cmbJahr.Location = New System.Drawing.Point(96, 72)
    Me.cmbJahr.Name = "cmbJahr"
    Me.cmbJahr.Size = New System.Drawing.Size(121, 24)
    Me.cmbJahr.TabIndex = 0
    '
    'btnOK
    '
    Me.btnOK.Location = New System.Drawing.Point(224, 149)
    Me.btnOK.Name = "btnOK"
    Me.btnOK.Size = New System.Drawing.Size(75, 23)
    Me.btnOK.TabIndex = 1
    Me.btnOK.Text = "OK"
    Me.btnOK.UseVisualStyleBackColor = True
    '
    'FJahrAuswahl
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(311, 184)
    Me.Controls.Add(Me.btnOK)
    Me.Controls.Add(Me.cmbJahr)
    Me.Name = "FJahrAuswahl"
    Me.Text = "Jahr auswählen"
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents cmbJahr As System.Windows.Forms.ComboBox
  Friend WithEvents btnOK As System.Windows.Forms.Button

End Class
