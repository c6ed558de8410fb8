<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ucEBBMain
    Inherits UserControlEx

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucEBBMain))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.tbSearch = New System.Windows.Forms.TextBox()
        Me.imgSearch = New System.Windows.Forms.PictureBox()
        Me.trvPool = New TORTERIO.TORTERIO_TreeView()
        Me.imgDataTree32 = New System.Windows.Forms.ImageList(Me.components)
        Me.mainNav = New GarlaRen.NavPanel()
        Me.cms = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmsAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsDel = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.FlowLayoutPanel2.SuspendLayout()
        CType(Me.imgSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cms.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.TableLayoutPanel1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.mainNav)
        Me.SplitContainer1.Size = New System.Drawing.Size(727, 539)
        Me.SplitContainer1.SplitterDistance = 238
        Me.SplitContainer1.TabIndex = 50
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.FlowLayoutPanel2, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.trvPool, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(238, 539)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'FlowLayoutPanel2
        '
        Me.FlowLayoutPanel2.Controls.Add(Me.tbSearch)
        Me.FlowLayoutPanel2.Controls.Add(Me.imgSearch)
        Me.FlowLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.FlowLayoutPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        Me.FlowLayoutPanel2.Size = New System.Drawing.Size(238, 30)
        Me.FlowLayoutPanel2.TabIndex = 2
        '
        'tbSearch
        '
        Me.tbSearch.Location = New System.Drawing.Point(3, 3)
        Me.tbSearch.Name = "tbSearch"
        Me.tbSearch.Size = New System.Drawing.Size(203, 20)
        Me.tbSearch.TabIndex = 1
        '
        'imgSearch
        '
        Me.imgSearch.Image = My.Resources.Resources.search
        Me.imgSearch.Location = New System.Drawing.Point(212, 3)
        Me.imgSearch.Name = "imgSearch"
        Me.imgSearch.Size = New System.Drawing.Size(21, 20)
        Me.imgSearch.TabIndex = 2
        Me.imgSearch.TabStop = False
        '
        'trvPool
        '
        Me.trvPool.BackColor = System.Drawing.Color.White
        Me.trvPool.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.trvPool.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trvPool.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.trvPool.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(32, Byte), Integer))
        Me.trvPool.FullRowSelect = True
        Me.trvPool.HotTracking = True
        Me.trvPool.ImageIndex = 0
        Me.trvPool.ImageList = Me.imgDataTree32
        Me.trvPool.Location = New System.Drawing.Point(3, 33)
        Me.trvPool.Name = "trvPool"
        Me.trvPool.SelectedImageIndex = 0
        Me.trvPool.ShowLines = False
        Me.trvPool.Size = New System.Drawing.Size(232, 503)
        Me.trvPool.TabIndex = 0
        '
        'imgDataTree32
        '
        Me.imgDataTree32.ImageStream = CType(resources.GetObject("imgDataTree32.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgDataTree32.TransparentColor = System.Drawing.Color.White
        Me.imgDataTree32.Images.SetKeyName(0, "ansicht")
        Me.imgDataTree32.Images.SetKeyName(1, "aussenpl")
        Me.imgDataTree32.Images.SetKeyName(2, "gesch")
        Me.imgDataTree32.Images.SetKeyName(3, "objekt")
        Me.imgDataTree32.Images.SetKeyName(4, "schnitt")
        Me.imgDataTree32.Images.SetKeyName(5, "hollaus")
        Me.imgDataTree32.Images.SetKeyName(6, "boxout")
        Me.imgDataTree32.Images.SetKeyName(7, "box")
        Me.imgDataTree32.Images.SetKeyName(8, "dwf_notfound")
        Me.imgDataTree32.Images.SetKeyName(9, "dir")
        Me.imgDataTree32.Images.SetKeyName(10, "filedefault")
        Me.imgDataTree32.Images.SetKeyName(11, "dwf")
        Me.imgDataTree32.Images.SetKeyName(12, "mdb")
        Me.imgDataTree32.Images.SetKeyName(13, "zip")
        Me.imgDataTree32.Images.SetKeyName(14, "pic")
        Me.imgDataTree32.Images.SetKeyName(15, "doc")
        Me.imgDataTree32.Images.SetKeyName(16, "dwg")
        Me.imgDataTree32.Images.SetKeyName(17, "pdf")
        Me.imgDataTree32.Images.SetKeyName(18, "txt")
        Me.imgDataTree32.Images.SetKeyName(19, "xls")
        Me.imgDataTree32.Images.SetKeyName(20, "GBMP")
        Me.imgDataTree32.Images.SetKeyName(21, "lieg")
        Me.imgDataTree32.Images.SetKeyName(22, "land")
        Me.imgDataTree32.Images.SetKeyName(23, "lieg_ix")
        Me.imgDataTree32.Images.SetKeyName(24, "abort")
        Me.imgDataTree32.Images.SetKeyName(25, "refresh.bmp")
        '
        'mainNav
        '
        Me.mainNav.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mainNav.Location = New System.Drawing.Point(0, 0)
        Me.mainNav.Name = "mainNav"
        Me.mainNav.ShowBerichtsButton = False
        Me.mainNav.Size = New System.Drawing.Size(485, 539)
        Me.mainNav.TabIndex = 4
        '
        'cms
        '
        Me.cms.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmsAdd, Me.cmsDel})
        Me.cms.Name = "cms"
        Me.cms.Size = New System.Drawing.Size(137, 48)
        '
        'cmsAdd
        '
        Me.cmsAdd.Image = CType(resources.GetObject("cmsAdd.Image"), System.Drawing.Image)
        Me.cmsAdd.Name = "cmsAdd"
        Me.cmsAdd.Size = New System.Drawing.Size(136, 22)
        Me.cmsAdd.Text = "Hinzufügen"
        '
        'cmsDel
        '
        Me.cmsDel.Image = CType(resources.GetObject("cmsDel.Image"), System.Drawing.Image)
        Me.cmsDel.Name = "cmsDel"
        Me.cmsDel.Size = New System.Drawing.Size(136, 22)
        Me.cmsDel.Text = "Löschen"
        '
        'ucEBBMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "ucEBBMain"
        Me.Size = New System.Drawing.Size(727, 539)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel2.ResumeLayout(False)
        Me.FlowLayoutPanel2.PerformLayout()
        CType(Me.imgSearch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cms.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents cms As ContextMenuStrip
    Friend WithEvents cmsAdd As ToolStripMenuItem
    Friend WithEvents cmsDel As ToolStripMenuItem
    Friend WithEvents mainNav As NavPanel
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents FlowLayoutPanel2 As FlowLayoutPanel
    Friend WithEvents tbSearch As TextBox
    Friend WithEvents imgSearch As PictureBox
    Friend WithEvents imgDataTree32 As ImageList
    Friend WithEvents trvPool As TORTERIO.TORTERIO_TreeView
End Class
