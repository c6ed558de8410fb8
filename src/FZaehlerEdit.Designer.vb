<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FZaehlerEdit
    Inherits UserControlEx

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.lbUeberschrift = New System.Windows.Forms.Label()
        Me.lbZaehlerNr = New System.Windows.Forms.Label()
        Me.lbZaehlerName = New System.Windows.Forms.Label()
        Me.lbKennNr = New System.Windows.Forms.Label()
        Me.lbZaehlpunkt = New System.Windows.Forms.Label()
        Me.lbRse = New System.Windows.Forms.Label()
        Me.lbEinheit = New System.Windows.Forms.Label()
        Me.lbZaehlerArt = New System.Windows.Forms.Label()
        Me.lbKonstante = New System.Windows.Forms.Label()
        Me.lbJahreswert = New System.Windows.Forms.Label()
        Me.lbPidxUid = New System.Windows.Forms.Label()
        Me.lbEnergietraeger = New System.Windows.Forms.Label()
        Me.lbTarif = New System.Windows.Forms.Label()
        Me.lbVersorger = New System.Windows.Forms.Label()
        Me.lbPeriode = New System.Windows.Forms.Label()
        Me.lbBeginn = New System.Windows.Forms.Label()
        Me.lbEnde = New System.Windows.Forms.Label()
        Me.lbNachfolger = New System.Windows.Forms.Label()
        Me.lbSubzaehler = New System.Windows.Forms.Label()
        Me.tbZaehlerNr = New System.Windows.Forms.TextBox()
        Me.tbZaehlerName = New System.Windows.Forms.TextBox()
        Me.tbKennNr = New System.Windows.Forms.TextBox()
        Me.tbZaehlpunkt = New System.Windows.Forms.TextBox()
        Me.tbRse = New System.Windows.Forms.TextBox()
        Me.tbEinheit = New System.Windows.Forms.TextBox()
        Me.tbZaehlerArt = New System.Windows.Forms.TextBox()
        Me.tbKonstante = New System.Windows.Forms.TextBox()
        Me.tbJahreswert = New System.Windows.Forms.TextBox()
        Me.tbPidxUid = New System.Windows.Forms.TextBox()
        Me.cbEnergietraeger = New System.Windows.Forms.ComboBox()
        Me.cbTarif = New System.Windows.Forms.ComboBox()
        Me.cbVersorger = New System.Windows.Forms.ComboBox()
        Me.cbPeriode = New System.Windows.Forms.ComboBox()
        Me.dtpBeginn = New System.Windows.Forms.DateTimePicker()
        Me.dtpEnde = New System.Windows.Forms.DateTimePicker()
        Me.cbNachfolger = New System.Windows.Forms.ComboBox()
        Me.cbSubzaehler = New System.Windows.Forms.ComboBox()
        Me.chkZaehlJa = New System.Windows.Forms.CheckBox()
        Me.chkZaehlMeJa = New System.Windows.Forms.CheckBox()
        Me.chkManuelleEnde = New System.Windows.Forms.CheckBox()
        Me.chkWetter = New System.Windows.Forms.CheckBox()
        Me.chkSummenzaehler = New System.Windows.Forms.CheckBox()
        Me.cmdAufsummierung = New System.Windows.Forms.Button()
        Me.cmdMehrfach = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lbUeberschrift
        '
        Me.lbUeberschrift.AutoSize = True
        Me.lbUeberschrift.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbUeberschrift.Location = New System.Drawing.Point(10, 12)
        Me.lbUeberschrift.Name = "lbUeberschrift"
        Me.lbUeberschrift.TabIndex = 0
        Me.lbUeberschrift.Text = "Zähler bearbeiten"
        '
        'lbZaehlerNr
        '
        Me.lbZaehlerNr.AutoSize = True
        Me.lbZaehlerNr.Location = New System.Drawing.Point(10, 45)
        Me.lbZaehlerNr.Name = "lbZaehlerNr"
        Me.lbZaehlerNr.TabIndex = 1
        Me.lbZaehlerNr.Text = "Zählernummer"
        '
        'tbZaehlerNr
        '
        Me.tbZaehlerNr.Location = New System.Drawing.Point(130, 42)
        Me.tbZaehlerNr.Name = "tbZaehlerNr"
        Me.tbZaehlerNr.Size = New System.Drawing.Size(220, 20)
        Me.tbZaehlerNr.TabIndex = 2
        '
        'lbZaehlerName
        '
        Me.lbZaehlerName.AutoSize = True
        Me.lbZaehlerName.Location = New System.Drawing.Point(10, 72)
        Me.lbZaehlerName.Name = "lbZaehlerName"
        Me.lbZaehlerName.TabIndex = 3
        Me.lbZaehlerName.Text = "Zählername"
        '
        'tbZaehlerName
        '
        Me.tbZaehlerName.Location = New System.Drawing.Point(130, 69)
        Me.tbZaehlerName.Name = "tbZaehlerName"
        Me.tbZaehlerName.Size = New System.Drawing.Size(220, 20)
        Me.tbZaehlerName.TabIndex = 4
        '
        'lbKennNr
        '
        Me.lbKennNr.AutoSize = True
        Me.lbKennNr.Location = New System.Drawing.Point(10, 99)
        Me.lbKennNr.Name = "lbKennNr"
        Me.lbKennNr.TabIndex = 5
        Me.lbKennNr.Text = "KennNr."
        '
        'tbKennNr
        '
        Me.tbKennNr.Location = New System.Drawing.Point(130, 96)
        Me.tbKennNr.Name = "tbKennNr"
        Me.tbKennNr.Size = New System.Drawing.Size(220, 20)
        Me.tbKennNr.TabIndex = 6
        '
        'lbZaehlpunkt
        '
        Me.lbZaehlpunkt.AutoSize = True
        Me.lbZaehlpunkt.Location = New System.Drawing.Point(10, 126)
        Me.lbZaehlpunkt.Name = "lbZaehlpunkt"
        Me.lbZaehlpunkt.TabIndex = 7
        Me.lbZaehlpunkt.Text = "Zählpunkt"
        '
        'tbZaehlpunkt
        '
        Me.tbZaehlpunkt.Location = New System.Drawing.Point(130, 123)
        Me.tbZaehlpunkt.Name = "tbZaehlpunkt"
        Me.tbZaehlpunkt.Size = New System.Drawing.Size(220, 20)
        Me.tbZaehlpunkt.TabIndex = 8
        '
        'lbRse
        '
        Me.lbRse.AutoSize = True
        Me.lbRse.Location = New System.Drawing.Point(10, 153)
        Me.lbRse.Name = "lbRse"
        Me.lbRse.TabIndex = 9
        Me.lbRse.Text = "RSE"
        '
        'tbRse
        '
        Me.tbRse.Location = New System.Drawing.Point(130, 150)
        Me.tbRse.Name = "tbRse"
        Me.tbRse.Size = New System.Drawing.Size(220, 20)
        Me.tbRse.TabIndex = 10
        '
        'lbEinheit
        '
        Me.lbEinheit.AutoSize = True
        Me.lbEinheit.Location = New System.Drawing.Point(10, 180)
        Me.lbEinheit.Name = "lbEinheit"
        Me.lbEinheit.TabIndex = 11
        Me.lbEinheit.Text = "Einheit"
        '
        'tbEinheit
        '
        Me.tbEinheit.Location = New System.Drawing.Point(130, 177)
        Me.tbEinheit.Name = "tbEinheit"
        Me.tbEinheit.Size = New System.Drawing.Size(220, 20)
        Me.tbEinheit.TabIndex = 12
        '
        'lbZaehlerArt
        '
        Me.lbZaehlerArt.AutoSize = True
        Me.lbZaehlerArt.Location = New System.Drawing.Point(10, 207)
        Me.lbZaehlerArt.Name = "lbZaehlerArt"
        Me.lbZaehlerArt.TabIndex = 13
        Me.lbZaehlerArt.Text = "Zählerart"
        '
        'tbZaehlerArt
        '
        Me.tbZaehlerArt.Location = New System.Drawing.Point(130, 204)
        Me.tbZaehlerArt.Name = "tbZaehlerArt"
        Me.tbZaehlerArt.Size = New System.Drawing.Size(220, 20)
        Me.tbZaehlerArt.TabIndex = 14
        '
        'lbKonstante
        '
        Me.lbKonstante.AutoSize = True
        Me.lbKonstante.Location = New System.Drawing.Point(10, 234)
        Me.lbKonstante.Name = "lbKonstante"
        Me.lbKonstante.TabIndex = 15
        Me.lbKonstante.Text = "Zählerkonstante"
        '
        'tbKonstante
        '
        Me.tbKonstante.Location = New System.Drawing.Point(130, 231)
        Me.tbKonstante.Name = "tbKonstante"
        Me.tbKonstante.Size = New System.Drawing.Size(220, 20)
        Me.tbKonstante.TabIndex = 16
        '
        'lbJahreswert
        '
        Me.lbJahreswert.AutoSize = True
        Me.lbJahreswert.Location = New System.Drawing.Point(10, 261)
        Me.lbJahreswert.Name = "lbJahreswert"
        Me.lbJahreswert.TabIndex = 17
        Me.lbJahreswert.Text = "Jahreswert geschätzt"
        '
        'tbJahreswert
        '
        Me.tbJahreswert.Location = New System.Drawing.Point(130, 258)
        Me.tbJahreswert.Name = "tbJahreswert"
        Me.tbJahreswert.Size = New System.Drawing.Size(220, 20)
        Me.tbJahreswert.TabIndex = 18
        '
        'lbPidxUid
        '
        Me.lbPidxUid.AutoSize = True
        Me.lbPidxUid.Location = New System.Drawing.Point(10, 288)
        Me.lbPidxUid.Name = "lbPidxUid"
        Me.lbPidxUid.TabIndex = 19
        Me.lbPidxUid.Text = "PIDX-UID"
        '
        'tbPidxUid
        '
        Me.tbPidxUid.Location = New System.Drawing.Point(130, 285)
        Me.tbPidxUid.Name = "tbPidxUid"
        Me.tbPidxUid.Size = New System.Drawing.Size(220, 20)
        Me.tbPidxUid.TabIndex = 20
        '
        'lbEnergietraeger
        '
        Me.lbEnergietraeger.AutoSize = True
        Me.lbEnergietraeger.Location = New System.Drawing.Point(380, 45)
        Me.lbEnergietraeger.Name = "lbEnergietraeger"
        Me.lbEnergietraeger.TabIndex = 21
        Me.lbEnergietraeger.Text = "Energieträger"
        '
        'cbEnergietraeger
        '
        Me.cbEnergietraeger.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbEnergietraeger.Location = New System.Drawing.Point(500, 42)
        Me.cbEnergietraeger.Name = "cbEnergietraeger"
        Me.cbEnergietraeger.Size = New System.Drawing.Size(275, 20)
        Me.cbEnergietraeger.TabIndex = 22
        '
        'lbTarif
        '
        Me.lbTarif.AutoSize = True
        Me.lbTarif.Location = New System.Drawing.Point(380, 72)
        Me.lbTarif.Name = "lbTarif"
        Me.lbTarif.TabIndex = 23
        Me.lbTarif.Text = "Tarif"
        '
        'cbTarif
        '
        Me.cbTarif.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTarif.Location = New System.Drawing.Point(500, 69)
        Me.cbTarif.Name = "cbTarif"
        Me.cbTarif.Size = New System.Drawing.Size(275, 20)
        Me.cbTarif.TabIndex = 24
        '
        'lbVersorger
        '
        Me.lbVersorger.AutoSize = True
        Me.lbVersorger.Location = New System.Drawing.Point(380, 99)
        Me.lbVersorger.Name = "lbVersorger"
        Me.lbVersorger.TabIndex = 25
        Me.lbVersorger.Text = "Versorger"
        '
        'cbVersorger
        '
        Me.cbVersorger.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbVersorger.Location = New System.Drawing.Point(500, 96)
        Me.cbVersorger.Name = "cbVersorger"
        Me.cbVersorger.Size = New System.Drawing.Size(275, 20)
        Me.cbVersorger.TabIndex = 26
        '
        'lbPeriode
        '
        Me.lbPeriode.AutoSize = True
        Me.lbPeriode.Location = New System.Drawing.Point(380, 126)
        Me.lbPeriode.Name = "lbPeriode"
        Me.lbPeriode.TabIndex = 27
        Me.lbPeriode.Text = "Periode (Tage)"
        '
        'cbPeriode
        '
        Me.cbPeriode.Items.AddRange(New Object() {"1", "7", "14", "30", "90", "180", "365", "426"})
        Me.cbPeriode.Location = New System.Drawing.Point(500, 123)
        Me.cbPeriode.Name = "cbPeriode"
        Me.cbPeriode.Size = New System.Drawing.Size(275, 20)
        Me.cbPeriode.TabIndex = 28
        '
        'lbBeginn
        '
        Me.lbBeginn.AutoSize = True
        Me.lbBeginn.Location = New System.Drawing.Point(380, 153)
        Me.lbBeginn.Name = "lbBeginn"
        Me.lbBeginn.TabIndex = 29
        Me.lbBeginn.Text = "Zählerbeginn"
        '
        'dtpBeginn
        '
        Me.dtpBeginn.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpBeginn.ShowCheckBox = True
        Me.dtpBeginn.Location = New System.Drawing.Point(500, 150)
        Me.dtpBeginn.Name = "dtpBeginn"
        Me.dtpBeginn.Size = New System.Drawing.Size(275, 20)
        Me.dtpBeginn.TabIndex = 30
        '
        'lbEnde
        '
        Me.lbEnde.AutoSize = True
        Me.lbEnde.Location = New System.Drawing.Point(380, 180)
        Me.lbEnde.Name = "lbEnde"
        Me.lbEnde.TabIndex = 31
        Me.lbEnde.Text = "Zählerende"
        '
        'dtpEnde
        '
        Me.dtpEnde.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpEnde.ShowCheckBox = True
        Me.dtpEnde.Location = New System.Drawing.Point(500, 177)
        Me.dtpEnde.Name = "dtpEnde"
        Me.dtpEnde.Size = New System.Drawing.Size(275, 20)
        Me.dtpEnde.TabIndex = 32
        '
        'lbNachfolger
        '
        Me.lbNachfolger.AutoSize = True
        Me.lbNachfolger.Location = New System.Drawing.Point(380, 207)
        Me.lbNachfolger.Name = "lbNachfolger"
        Me.lbNachfolger.TabIndex = 33
        Me.lbNachfolger.Text = "Nachfolgezähler"
        '
        'cbNachfolger
        '
        Me.cbNachfolger.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbNachfolger.Location = New System.Drawing.Point(500, 204)
        Me.cbNachfolger.Name = "cbNachfolger"
        Me.cbNachfolger.Size = New System.Drawing.Size(275, 20)
        Me.cbNachfolger.TabIndex = 34
        '
        'lbSubzaehler
        '
        Me.lbSubzaehler.AutoSize = True
        Me.lbSubzaehler.Location = New System.Drawing.Point(380, 234)
        Me.lbSubzaehler.Name = "lbSubzaehler"
        Me.lbSubzaehler.TabIndex = 35
        Me.lbSubzaehler.Text = "Subzähler von"
        '
        'cbSubzaehler
        '
        Me.cbSubzaehler.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSubzaehler.Location = New System.Drawing.Point(500, 231)
        Me.cbSubzaehler.Name = "cbSubzaehler"
        Me.cbSubzaehler.Size = New System.Drawing.Size(275, 20)
        Me.cbSubzaehler.TabIndex = 36
        '
        'chkZaehlJa
        '
        Me.chkZaehlJa.AutoSize = True
        Me.chkZaehlJa.Location = New System.Drawing.Point(500, 263)
        Me.chkZaehlJa.Name = "chkZaehlJa"
        Me.chkZaehlJa.TabIndex = 37
        Me.chkZaehlJa.Text = "Gezählt"
        Me.chkZaehlJa.UseVisualStyleBackColor = True
        '
        'chkZaehlMeJa
        '
        Me.chkZaehlMeJa.AutoSize = True
        Me.chkZaehlMeJa.Location = New System.Drawing.Point(500, 286)
        Me.chkZaehlMeJa.Name = "chkZaehlMeJa"
        Me.chkZaehlMeJa.TabIndex = 38
        Me.chkZaehlMeJa.Text = "Menge gezählt"
        Me.chkZaehlMeJa.UseVisualStyleBackColor = True
        '
        'chkManuelleEnde
        '
        Me.chkManuelleEnde.AutoSize = True
        Me.chkManuelleEnde.Location = New System.Drawing.Point(500, 309)
        Me.chkManuelleEnde.Name = "chkManuelleEnde"
        Me.chkManuelleEnde.TabIndex = 39
        Me.chkManuelleEnde.Text = "Manuelle Enddatum-Eingabe"
        Me.chkManuelleEnde.UseVisualStyleBackColor = True
        '
        'chkWetter
        '
        Me.chkWetter.AutoSize = True
        Me.chkWetter.Location = New System.Drawing.Point(500, 332)
        Me.chkWetter.Name = "chkWetter"
        Me.chkWetter.TabIndex = 40
        Me.chkWetter.Text = "Witterungsabhängig"
        Me.chkWetter.UseVisualStyleBackColor = True
        '
        'chkSummenzaehler
        '
        Me.chkSummenzaehler.AutoSize = True
        Me.chkSummenzaehler.Location = New System.Drawing.Point(500, 355)
        Me.chkSummenzaehler.Name = "chkSummenzaehler"
        Me.chkSummenzaehler.TabIndex = 41
        Me.chkSummenzaehler.Text = "Summenzähler"
        Me.chkSummenzaehler.UseVisualStyleBackColor = True
        '
        'cmdAufsummierung
        '
        Me.cmdAufsummierung.Location = New System.Drawing.Point(10, 393)
        Me.cmdAufsummierung.Name = "cmdAufsummierung"
        Me.cmdAufsummierung.Size = New System.Drawing.Size(150, 23)
        Me.cmdAufsummierung.TabIndex = 42
        Me.cmdAufsummierung.Text = "Zähleraufsummierung"
        Me.cmdAufsummierung.UseVisualStyleBackColor = True
        '
        'cmdMehrfach
        '
        Me.cmdMehrfach.Location = New System.Drawing.Point(165, 393)
        Me.cmdMehrfach.Name = "cmdMehrfach"
        Me.cmdMehrfach.Size = New System.Drawing.Size(150, 23)
        Me.cmdMehrfach.TabIndex = 43
        Me.cmdMehrfach.Text = "Subzähler mehrfach"
        Me.cmdMehrfach.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(620, 393)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(75, 23)
        Me.cmdSave.TabIndex = 44
        Me.cmdSave.Text = "Speichern"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(700, 393)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(75, 23)
        Me.cmdExit.TabIndex = 45
        Me.cmdExit.Text = "Schließen"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'FZaehlerEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.lbUeberschrift)
        Me.Controls.Add(Me.lbZaehlerNr)
        Me.Controls.Add(Me.lbZaehlerName)
        Me.Controls.Add(Me.lbKennNr)
        Me.Controls.Add(Me.lbZaehlpunkt)
        Me.Controls.Add(Me.lbRse)
        Me.Controls.Add(Me.lbEinheit)
        Me.Controls.Add(Me.lbZaehlerArt)
        Me.Controls.Add(Me.lbKonstante)
        Me.Controls.Add(Me.lbJahreswert)
        Me.Controls.Add(Me.lbPidxUid)
        Me.Controls.Add(Me.lbEnergietraeger)
        Me.Controls.Add(Me.lbTarif)
        Me.Controls.Add(Me.lbVersorger)
        Me.Controls.Add(Me.lbPeriode)
        Me.Controls.Add(Me.lbBeginn)
        Me.Controls.Add(Me.lbEnde)
        Me.Controls.Add(Me.lbNachfolger)
        Me.Controls.Add(Me.lbSubzaehler)
        Me.Controls.Add(Me.tbZaehlerNr)
        Me.Controls.Add(Me.tbZaehlerName)
        Me.Controls.Add(Me.tbKennNr)
        Me.Controls.Add(Me.tbZaehlpunkt)
        Me.Controls.Add(Me.tbRse)
        Me.Controls.Add(Me.tbEinheit)
        Me.Controls.Add(Me.tbZaehlerArt)
        Me.Controls.Add(Me.tbKonstante)
        Me.Controls.Add(Me.tbJahreswert)
        Me.Controls.Add(Me.tbPidxUid)
        Me.Controls.Add(Me.cbEnergietraeger)
        Me.Controls.Add(Me.cbTarif)
        Me.Controls.Add(Me.cbVersorger)
        Me.Controls.Add(Me.cbPeriode)
        Me.Controls.Add(Me.dtpBeginn)
        Me.Controls.Add(Me.dtpEnde)
        Me.Controls.Add(Me.cbNachfolger)
        Me.Controls.Add(Me.cbSubzaehler)
        Me.Controls.Add(Me.chkZaehlJa)
        Me.Controls.Add(Me.chkZaehlMeJa)
        Me.Controls.Add(Me.chkManuelleEnde)
        Me.Controls.Add(Me.chkWetter)
        Me.Controls.Add(Me.chkSummenzaehler)
        Me.Controls.Add(Me.cmdAufsummierung)
        Me.Controls.Add(Me.cmdMehrfach)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdExit)
        Me.Name = "FZaehlerEdit"
        Me.Size = New System.Drawing.Size(790, 433)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lbUeberschrift As System.Windows.Forms.Label
    Friend WithEvents lbZaehlerNr As System.Windows.Forms.Label
    Friend WithEvents lbZaehlerName As System.Windows.Forms.Label
    Friend WithEvents lbKennNr As System.Windows.Forms.Label
    Friend WithEvents lbZaehlpunkt As System.Windows.Forms.Label
    Friend WithEvents lbRse As System.Windows.Forms.Label
    Friend WithEvents lbEinheit As System.Windows.Forms.Label
    Friend WithEvents lbZaehlerArt As System.Windows.Forms.Label
    Friend WithEvents lbKonstante As System.Windows.Forms.Label
    Friend WithEvents lbJahreswert As System.Windows.Forms.Label
    Friend WithEvents lbPidxUid As System.Windows.Forms.Label
    Friend WithEvents lbEnergietraeger As System.Windows.Forms.Label
    Friend WithEvents lbTarif As System.Windows.Forms.Label
    Friend WithEvents lbVersorger As System.Windows.Forms.Label
    Friend WithEvents lbPeriode As System.Windows.Forms.Label
    Friend WithEvents lbBeginn As System.Windows.Forms.Label
    Friend WithEvents lbEnde As System.Windows.Forms.Label
    Friend WithEvents lbNachfolger As System.Windows.Forms.Label
    Friend WithEvents lbSubzaehler As System.Windows.Forms.Label
    Friend WithEvents tbZaehlerNr As System.Windows.Forms.TextBox
    Friend WithEvents tbZaehlerName As System.Windows.Forms.TextBox
    Friend WithEvents tbKennNr As System.Windows.Forms.TextBox
    Friend WithEvents tbZaehlpunkt As System.Windows.Forms.TextBox
    Friend WithEvents tbRse As System.Windows.Forms.TextBox
    Friend WithEvents tbEinheit As System.Windows.Forms.TextBox
    Friend WithEvents tbZaehlerArt As System.Windows.Forms.TextBox
    Friend WithEvents tbKonstante As System.Windows.Forms.TextBox
    Friend WithEvents tbJahreswert As System.Windows.Forms.TextBox
    Friend WithEvents tbPidxUid As System.Windows.Forms.TextBox
    Friend WithEvents cbEnergietraeger As System.Windows.Forms.ComboBox
    Friend WithEvents cbTarif As System.Windows.Forms.ComboBox
    Friend WithEvents cbVersorger As System.Windows.Forms.ComboBox
    Friend WithEvents cbPeriode As System.Windows.Forms.ComboBox
    Friend WithEvents dtpBeginn As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpEnde As System.Windows.Forms.DateTimePicker
    Friend WithEvents cbNachfolger As System.Windows.Forms.ComboBox
    Friend WithEvents cbSubzaehler As System.Windows.Forms.ComboBox
    Friend WithEvents chkZaehlJa As System.Windows.Forms.CheckBox
    Friend WithEvents chkZaehlMeJa As System.Windows.Forms.CheckBox
    Friend WithEvents chkManuelleEnde As System.Windows.Forms.CheckBox
    Friend WithEvents chkWetter As System.Windows.Forms.CheckBox
    Friend WithEvents chkSummenzaehler As System.Windows.Forms.CheckBox
    Friend WithEvents cmdAufsummierung As System.Windows.Forms.Button
    Friend WithEvents cmdMehrfach As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
End Class
