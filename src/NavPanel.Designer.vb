<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NavPanel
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NavPanel))
        Me.fpanNav = New System.Windows.Forms.FlowLayoutPanel()
        Me.cmdBack = New System.Windows.Forms.Button()
        Me.cmdCloseAll = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.cmdReport = New System.Windows.Forms.Button()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.panControls = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.toolNav = New System.Windows.Forms.ToolStrip()
        Me.tsbBack = New System.Windows.Forms.ToolStripButton()
        Me.tsbCloseAll = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbReport = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonReload = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.fpanNav.SuspendLayout()
        Me.toolNav.SuspendLayout()
        Me.SuspendLayout()
        '
        'fpanNav
        '
        Me.fpanNav.AutoScroll = True
        Me.fpanNav.AutoSize = True
        Me.fpanNav.Controls.Add(Me.cmdBack)
        Me.fpanNav.Controls.Add(Me.cmdCloseAll)
        Me.fpanNav.Controls.Add(Me.Panel2)
        Me.fpanNav.Controls.Add(Me.cmdReport)
        Me.fpanNav.Controls.Add(Me.Panel3)
        Me.fpanNav.Dock = System.Windows.Forms.DockStyle.Top
        Me.fpanNav.Location = New System.Drawing.Point(0, 0)
        Me.fpanNav.Name = "fpanNav"
        Me.fpanNav.Size = New System.Drawing.Size(515, 25)
        Me.fpanNav.TabIndex = 0
        Me.fpanNav.Visible = False
        '
        'cmdBack
        '
        Me.cmdBack.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.cmdBack.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightSteelBlue
        Me.cmdBack.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdBack.Image = CType(resources.GetObject("cmdBack.Image"), System.Drawing.Image)
        Me.cmdBack.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdBack.Location = New System.Drawing.Point(1, 1)
        Me.cmdBack.Margin = New System.Windows.Forms.Padding(1)
        Me.cmdBack.Name = "cmdBack"
        Me.cmdBack.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.cmdBack.Size = New System.Drawing.Size(75, 23)
        Me.cmdBack.TabIndex = 0
        Me.cmdBack.Text = "Zurück"
        Me.cmdBack.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdBack.UseVisualStyleBackColor = True
        '
        'cmdCloseAll
        '
        Me.cmdCloseAll.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.cmdCloseAll.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightSteelBlue
        Me.cmdCloseAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdCloseAll.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdCloseAll.Location = New System.Drawing.Point(78, 1)
        Me.cmdCloseAll.Margin = New System.Windows.Forms.Padding(1)
        Me.cmdCloseAll.Name = "cmdCloseAll"
        Me.cmdCloseAll.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.cmdCloseAll.Size = New System.Drawing.Size(102, 23)
        Me.cmdCloseAll.TabIndex = 0
        Me.cmdCloseAll.Text = "Alle Schließen"
        Me.cmdCloseAll.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = System.Drawing.SystemColors.GrayText
        Me.Panel2.Location = New System.Drawing.Point(182, 1)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(1, 1, 1, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(3, 24)
        Me.Panel2.TabIndex = 1
        '
        'cmdReport
        '
        Me.cmdReport.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.cmdReport.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightSteelBlue
        Me.cmdReport.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdReport.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdReport.Location = New System.Drawing.Point(187, 1)
        Me.cmdReport.Margin = New System.Windows.Forms.Padding(1)
        Me.cmdReport.Name = "cmdReport"
        Me.cmdReport.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.cmdReport.Size = New System.Drawing.Size(65, 23)
        Me.cmdReport.TabIndex = 0
        Me.cmdReport.Text = "Berichte"
        Me.cmdReport.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel3.BackColor = System.Drawing.SystemColors.GrayText
        Me.Panel3.Location = New System.Drawing.Point(254, 1)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(1, 1, 1, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(3, 24)
        Me.Panel3.TabIndex = 1
        '
        'panControls
        '
        Me.panControls.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panControls.Location = New System.Drawing.Point(0, 53)
        Me.panControls.Name = "panControls"
        Me.panControls.Size = New System.Drawing.Size(515, 522)
        Me.panControls.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.GrayText
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 25)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(515, 3)
        Me.Panel1.TabIndex = 2
        Me.Panel1.Visible = False
        '
        'toolNav
        '
        Me.toolNav.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbBack, Me.tsbCloseAll, Me.ToolStripSeparator1, Me.tsbReport, Me.ToolStripSeparator2, Me.ToolStripButtonReload, Me.ToolStripSeparator3})
        Me.toolNav.Location = New System.Drawing.Point(0, 28)
        Me.toolNav.Name = "toolNav"
        Me.toolNav.Size = New System.Drawing.Size(515, 25)
        Me.toolNav.TabIndex = 3
        Me.toolNav.Text = "ToolStrip1"
        '
        'tsbBack
        '
        Me.tsbBack.Image = CType(resources.GetObject("tsbBack.Image"), System.Drawing.Image)
        Me.tsbBack.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbBack.Name = "tsbBack"
        Me.tsbBack.Size = New System.Drawing.Size(59, 22)
        Me.tsbBack.Text = "Zurück"
        Me.tsbBack.ToolTipText = "Zurück"
        '
        'tsbCloseAll
        '
        Me.tsbCloseAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbCloseAll.Image = CType(resources.GetObject("tsbCloseAll.Image"), System.Drawing.Image)
        Me.tsbCloseAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCloseAll.Name = "tsbCloseAll"
        Me.tsbCloseAll.Size = New System.Drawing.Size(76, 22)
        Me.tsbCloseAll.Text = "Alle Schließen"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'tsbReport
        '
        Me.tsbReport.Image = CType(resources.GetObject("tsbReport.Image"), System.Drawing.Image)
        Me.tsbReport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbReport.Name = "tsbReport"
        Me.tsbReport.Size = New System.Drawing.Size(66, 22)
        Me.tsbReport.Text = "Berichte"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButtonReload
        '
        Me.ToolStripButtonReload.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonReload.Image = CType(resources.GetObject("ToolStripButtonReload.Image"), System.Drawing.Image)
        Me.ToolStripButtonReload.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonReload.Name = "ToolStripButtonReload"
        Me.ToolStripButtonReload.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonReload.Text = "Baum neu laden"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'NavPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.panControls)
        Me.Controls.Add(Me.toolNav)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.fpanNav)
        Me.Name = "NavPanel"
        Me.Size = New System.Drawing.Size(515, 575)
        Me.fpanNav.ResumeLayout(False)
        Me.toolNav.ResumeLayout(False)
        Me.toolNav.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents fpanNav As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents cmdBack As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents panControls As System.Windows.Forms.Panel
    Friend WithEvents cmdCloseAll As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmdReport As System.Windows.Forms.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents toolNav As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbBack As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbCloseAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbReport As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonReload As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator

End Class
