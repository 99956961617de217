Partial Class frm3dTools
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm3dTools))
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Points")
        Dim TreeNode2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("JPG")
        Dim TreeNode3 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("MP4")
        Dim TreeNode4 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("PDF")
        Dim TreeNode5 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Other")
        Dim TreeNode6 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("TIF")
        '
        'txtStorageUsed
        '
        Me.txtStorageUsed.ReadOnly = True
        Me.txtStorageUsed.Size = New System.Drawing.Size(254, 27)
        Me.txtStorageUsed.TabIndex = 35
        '
        'Button10
        '
        Me.Button10.Location = New System.Drawing.Point(687, 296)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(113, 46)
        Me.Button10.TabIndex = 29
        Me.Button10.Text = "Button10"
        Me.Button10.UseVisualStyleBackColor = True
        Me.Button10.Visible = False
        '
        'Label55
        '
        Me.Label55.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(178, 341)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(98, 20)
        Me.Label55.TabIndex = 34
        Me.Label55.Text = "Storage Used"
        '
        'Button13
        '
        Me.Button13.Location = New System.Drawing.Point(590, 350)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(113, 48)
        Me.Button13.TabIndex = 30
        Me.Button13.Text = "Button13"
        Me.Button13.UseVisualStyleBackColor = True
        Me.Button13.Visible = False
        '
        'txtFileStorage
        '
        Me.txtFileStorage.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtFileStorage.Location = New System.Drawing.Point(286, 306)
        Me.txtFileStorage.Name = "txtFileStorage"
        Me.txtFileStorage.ReadOnly = True
        Me.txtFileStorage.Size = New System.Drawing.Size(254, 27)
        Me.txtFileStorage.TabIndex = 33
        '
        'Button14
        '
        Me.Button14.Location = New System.Drawing.Point(687, 402)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(113, 46)
        Me.Button14.TabIndex = 31
        Me.Button14.Text = "Delete3DContainer"
        Me.Button14.UseVisualStyleBackColor = True
        Me.Button14.Visible = False
        '
        'Label56
        '
        Me.Label56.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(178, 309)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(91, 20)
        Me.Label56.TabIndex = 32
        Me.Label56.Text = "File Storage:"
        '
        'lsvHistory
        '
        Me.lsvHistory.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader26, Me.ColumnHeader27, Me.ColumnHeader28})
        Me.lsvHistory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lsvHistory.FullRowSelect = True
        Me.lsvHistory.GridLines = True
        Me.lsvHistory.Location = New System.Drawing.Point(0, 45)
        Me.lsvHistory.Name = "lsvHistory"
        Me.lsvHistory.Size = New System.Drawing.Size(774, 99)
        Me.lsvHistory.TabIndex = 1
        Me.lsvHistory.UseCompatibleStateImageBehavior = False
        Me.lsvHistory.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader26
        '
        Me.ColumnHeader26.Text = "Document"
        Me.ColumnHeader26.Width = 300
        '
        'ColumnHeader27
        '
        Me.ColumnHeader27.Text = "Type"
        Me.ColumnHeader27.Width = 100
        '
        'ColumnHeader28
        '
        Me.ColumnHeader28.Text = "Date"
        Me.ColumnHeader28.Width = 200
        '
        'Panel15
        '
        Me.Panel15.BackColor = System.Drawing.Color.ForestGreen
        Me.Panel15.Controls.Add(Me.linkOpenRecentlyPub)
        Me.Panel15.Controls.Add(Me.butRefreshHistory)
        Me.Panel15.Controls.Add(Me.Label98)
        Me.Panel15.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel15.Location = New System.Drawing.Point(0, 0)
        Me.Panel15.Name = "Panel15"
        Me.Panel15.Size = New System.Drawing.Size(774, 45)
        Me.Panel15.TabIndex = 0
        '
        'linkOpenRecentlyPub
        '
        Me.linkOpenRecentlyPub.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.linkOpenRecentlyPub.AutoSize = True
        Me.linkOpenRecentlyPub.Location = New System.Drawing.Point(660, 13)
        Me.linkOpenRecentlyPub.Name = "linkOpenRecentlyPub"
        Me.linkOpenRecentlyPub.Size = New System.Drawing.Size(100, 20)
        Me.linkOpenRecentlyPub.TabIndex = 39
        Me.linkOpenRecentlyPub.TabStop = True
        Me.linkOpenRecentlyPub.Text = "Open Folder..."
        '
        'butRefreshHistory
        '
        Me.butRefreshHistory.AutoSize = True
        Me.butRefreshHistory.Enabled = False
        Me.butRefreshHistory.Image = CType(resources.GetObject("butRefreshHistory.Image"), System.Drawing.Image)
        Me.butRefreshHistory.Location = New System.Drawing.Point(4, 4)
        Me.butRefreshHistory.Name = "butRefreshHistory"
        Me.butRefreshHistory.Size = New System.Drawing.Size(38, 38)
        Me.butRefreshHistory.TabIndex = 10
        Me.butRefreshHistory.UseVisualStyleBackColor = True
        '
        'Label98
        '
        Me.Label98.AutoSize = True
        Me.Label98.ForeColor = System.Drawing.Color.White
        Me.Label98.Location = New System.Drawing.Point(48, 14)
        Me.Label98.Name = "Label98"
        Me.Label98.Size = New System.Drawing.Size(289, 20)
        Me.Label98.TabIndex = 0
        Me.Label98.Text = "Recently Published (Double Click to Open)"
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.SplitContainer1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 29)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(774, 450)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Folders"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.treeGroup)
        Me.SplitContainer1.Panel1.Controls.Add(Me.chkPreviewMode)
        Me.SplitContainer1.Panel1.Controls.Add(Me.treeSources)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Button17)
        Me.SplitContainer1.Panel1.Controls.Add(Me.panlasdrop)
        Me.SplitContainer1.Panel1.Controls.Add(Me.RadioButton2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.RadioButton1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.butDownload)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel3)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.TabControl4)
        Me.SplitContainer1.Size = New System.Drawing.Size(768, 444)
        Me.SplitContainer1.SplitterDistance = 234
        Me.SplitContainer1.TabIndex = 8
        '
        'treeGroup
        '
        Me.treeGroup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treeGroup.ImageIndex = 2
        Me.treeGroup.ImageList = Me.ImageList1
        Me.treeGroup.Location = New System.Drawing.Point(0, 101)
        Me.treeGroup.Name = "treeGroup"
        Me.treeGroup.SelectedImageIndex = 0
        Me.treeGroup.Size = New System.Drawing.Size(234, 247)
        Me.treeGroup.TabIndex = 9
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "check.png")
        Me.ImageList1.Images.SetKeyName(1, "cloud.png")
        Me.ImageList1.Images.SetKeyName(2, "folder.png")
        Me.ImageList1.Images.SetKeyName(3, "document_empty.png")
        Me.ImageList1.Images.SetKeyName(4, "map.png")
        '
        'chkPreviewMode
        '
        Me.chkPreviewMode.AutoSize = True
        Me.chkPreviewMode.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.chkPreviewMode.Location = New System.Drawing.Point(0, 348)
        Me.chkPreviewMode.Name = "chkPreviewMode"
        Me.chkPreviewMode.Size = New System.Drawing.Size(234, 24)
        Me.chkPreviewMode.TabIndex = 4
        Me.chkPreviewMode.Text = "Preview Mode"
        Me.chkPreviewMode.UseVisualStyleBackColor = True
        '
        'treeSources
        '
        Me.treeSources.ImageIndex = 2
        Me.treeSources.ImageList = Me.ImageList1
        Me.treeSources.Location = New System.Drawing.Point(18, 198)
        Me.treeSources.Name = "treeSources"
        TreeNode1.Name = "las"
        TreeNode1.Text = "Points"
        TreeNode2.Name = "images"
        TreeNode2.Text = "JPG"
        TreeNode3.Name = "mp4"
        TreeNode3.Text = "MP4"
        TreeNode4.Name = "pdf"
        TreeNode4.Text = "PDF"
        TreeNode5.Name = "other"
        TreeNode5.Text = "Other"
        TreeNode6.Name = "tif"
        TreeNode6.Text = "TIF"
        Me.treeSources.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode1, TreeNode2, TreeNode3, TreeNode4, TreeNode5, TreeNode6})
        Me.treeSources.SelectedImageIndex = 0
        Me.treeSources.Size = New System.Drawing.Size(182, 119)
        Me.treeSources.TabIndex = 50
        Me.treeSources.Visible = False
        '
        'Button17
        '
        Me.Button17.Location = New System.Drawing.Point(157, 326)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(43, 38)
        Me.Button17.TabIndex = 4
        Me.Button17.Text = "Button17"
        Me.Button17.UseVisualStyleBackColor = True
        Me.Button17.Visible = False
        '
        'panlasdrop
        '
        Me.panlasdrop.AllowDrop = True
        Me.panlasdrop.BackColor = System.Drawing.Color.YellowGreen
        Me.panlasdrop.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panlasdrop.Controls.Add(Me.Label75)
        Me.panlasdrop.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panlasdrop.Location = New System.Drawing.Point(0, 372)
        Me.panlasdrop.Name = "panlasdrop"
        Me.panlasdrop.Size = New System.Drawing.Size(234, 72)
        Me.panlasdrop.TabIndex = 46
        Me.ToolTip1.SetToolTip(Me.panlasdrop, "Drop file or folder containing LAS, LAZ or PTS files")
        '
        'Label75
        '
        Me.Label75.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label75.AutoSize = True
        Me.Label75.Location = New System.Drawing.Point(23, 23)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(184, 20)
        Me.Label75.TabIndex = 0
        Me.Label75.Text = "Publish - Drop Point Cloud"
        Me.Label75.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Checked = True
        Me.RadioButton2.Location = New System.Drawing.Point(9, 168)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(69, 24)
        Me.RadioButton2.TabIndex = 1
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Text = "Cloud"
        Me.RadioButton2.UseVisualStyleBackColor = True
        Me.RadioButton2.Visible = False
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(76, 168)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(99, 24)
        Me.RadioButton1.TabIndex = 0
        Me.RadioButton1.Text = "Local Web"
        Me.RadioButton1.UseVisualStyleBackColor = True
        Me.RadioButton1.Visible = False
        '
        'butDownload
        '
        Me.butDownload.AutoSize = True
        Me.butDownload.Image = CType(resources.GetObject("butDownload.Image"), System.Drawing.Image)
        Me.butDownload.Location = New System.Drawing.Point(162, 158)
        Me.butDownload.Name = "butDownload"
        Me.butDownload.Size = New System.Drawing.Size(38, 38)
        Me.butDownload.TabIndex = 5
        Me.butDownload.UseVisualStyleBackColor = True
        Me.butDownload.Visible = False
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Panel3.Controls.Add(Me.butSetFilter)
        Me.Panel3.Controls.Add(Me.txtFilter)
        Me.Panel3.Controls.Add(Me.cboView)
        Me.Panel3.Controls.Add(Me.chkFilterWeb)
        Me.Panel3.Controls.Add(Me.butEdit)
        Me.Panel3.Controls.Add(Me.butAddFolder)
        Me.Panel3.Controls.Add(Me.butDeleteFolder)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(234, 101)
        Me.Panel3.TabIndex = 9
        '
        'butSetFilter
        '
        Me.butSetFilter.AutoSize = True
        Me.butSetFilter.Image = CType(resources.GetObject("butSetFilter.Image"), System.Drawing.Image)
        Me.butSetFilter.Location = New System.Drawing.Point(162, 29)
        Me.butSetFilter.Name = "butSetFilter"
        Me.butSetFilter.Size = New System.Drawing.Size(38, 38)
        Me.butSetFilter.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.butSetFilter, " Filter Folders by Group")
        Me.butSetFilter.UseVisualStyleBackColor = True
        '
        'txtFilter
        '
        Me.txtFilter.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtFilter.Location = New System.Drawing.Point(0, 0)
        Me.txtFilter.Name = "txtFilter"
        Me.txtFilter.ReadOnly = True
        Me.txtFilter.Size = New System.Drawing.Size(234, 27)
        Me.txtFilter.TabIndex = 4
        Me.txtFilter.Text = "No Filter"
        Me.txtFilter.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cboView
        '
        Me.cboView.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.cboView.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboView.FormattingEnabled = True
        Me.cboView.Items.AddRange(New Object() {"List by Folder Name", "Grouped Tree View"})
        Me.cboView.Location = New System.Drawing.Point(0, 73)
        Me.cboView.Name = "cboView"
        Me.cboView.Size = New System.Drawing.Size(234, 28)
        Me.cboView.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.cboView, "Set Treeview Style")
        '
        'chkFilterWeb
        '
        Me.chkFilterWeb.AutoSize = True
        Me.chkFilterWeb.Enabled = False
        Me.chkFilterWeb.Location = New System.Drawing.Point(195, 37)
        Me.chkFilterWeb.Name = "chkFilterWeb"
        Me.chkFilterWeb.Size = New System.Drawing.Size(95, 24)
        Me.chkFilterWeb.TabIndex = 6
        Me.chkFilterWeb.Text = "Web Only"
        Me.chkFilterWeb.UseVisualStyleBackColor = True
        Me.chkFilterWeb.Visible = False
        '
        'butEdit
        '
        Me.butEdit.AutoSize = True
        Me.butEdit.Enabled = False
        Me.butEdit.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.butEdit.Image = CType(resources.GetObject("butEdit.Image"), System.Drawing.Image)
        Me.butEdit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.butEdit.Location = New System.Drawing.Point(47, 29)
        Me.butEdit.Name = "butEdit"
        Me.butEdit.Size = New System.Drawing.Size(38, 38)
        Me.butEdit.TabIndex = 4
        Me.butEdit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.butEdit, "Edit Folder")
        Me.butEdit.UseVisualStyleBackColor = True
        '
        'butAddFolder
        '
        Me.butAddFolder.AutoSize = True
        Me.butAddFolder.Enabled = False
        Me.butAddFolder.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.butAddFolder.Image = CType(resources.GetObject("butAddFolder.Image"), System.Drawing.Image)
        Me.butAddFolder.Location = New System.Drawing.Point(3, 29)
        Me.butAddFolder.Name = "butAddFolder"
        Me.butAddFolder.Size = New System.Drawing.Size(38, 38)
        Me.butAddFolder.TabIndex = 3
        Me.butAddFolder.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.butAddFolder, "Add New Folder")
        Me.butAddFolder.UseVisualStyleBackColor = True
        '
        'butDeleteFolder
        '
        Me.butDeleteFolder.AutoSize = True
        Me.butDeleteFolder.Image = CType(resources.GetObject("butDeleteFolder.Image"), System.Drawing.Image)
        Me.butDeleteFolder.Location = New System.Drawing.Point(107, 29)
        Me.butDeleteFolder.Name = "butDeleteFolder"
        Me.butDeleteFolder.Size = New System.Drawing.Size(38, 38)
        Me.butDeleteFolder.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.butDeleteFolder, "Delete Folder")
        Me.butDeleteFolder.UseVisualStyleBackColor = True
        '
        'TabControl4
        '
        Me.TabControl4.Controls.Add(Me.TabPage4)
        Me.TabControl4.Controls.Add(Me.TabPage30)
        Me.TabControl4.Controls.Add(Me.TabPage21)
        Me.TabControl4.Controls.Add(Me.TabPage31)
        Me.TabControl4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl4.ImageList = Me.ImageList1
        Me.TabControl4.Location = New System.Drawing.Point(0, 0)
        Me.TabControl4.Name = "TabControl4"
        Me.TabControl4.SelectedIndex = 0
        Me.TabControl4.Size = New System.Drawing.Size(530, 444)
        Me.TabControl4.TabIndex = 3
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.ListView1)
        Me.TabPage4.Controls.Add(Me.panURL)
        Me.TabPage4.ImageIndex = 2
        Me.TabPage4.Location = New System.Drawing.Point(4, 29)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(522, 411)
        Me.TabPage4.TabIndex = 0
        Me.TabPage4.Text = "Folder Info"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader3})
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.Location = New System.Drawing.Point(3, 3)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(516, 340)
        Me.ListView1.SmallImageList = Me.ImageList1
        Me.ListView1.TabIndex = 2
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Item"
        Me.ColumnHeader1.Width = 150
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Value"
        Me.ColumnHeader3.Width = 200
        '
        'panURL
        '
        Me.panURL.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.panURL.Controls.Add(Me.txtBaseURL)
        Me.panURL.Controls.Add(Me.LinkLabel1)
        Me.panURL.Controls.Add(Me.Label52)
        Me.panURL.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panURL.Location = New System.Drawing.Point(3, 343)
        Me.panURL.Name = "panURL"
        Me.panURL.Size = New System.Drawing.Size(516, 65)
        Me.panURL.TabIndex = 3
        '
        'txtBaseURL
        '
        Me.txtBaseURL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBaseURL.Location = New System.Drawing.Point(13, 25)
        Me.txtBaseURL.Name = "txtBaseURL"
        Me.txtBaseURL.ReadOnly = True
        Me.txtBaseURL.Size = New System.Drawing.Size(482, 27)
        Me.txtBaseURL.TabIndex = 63
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(364, 3)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(131, 20)
        Me.LinkLabel1.TabIndex = 64
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Copy to Clipboard"
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(10, 7)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(193, 20)
        Me.Label52.TabIndex = 62
        Me.Label52.Text = "DalneRex GO 3D Viewer Link"
        '
        'TabPage30
        '
        Me.TabPage30.Controls.Add(Me.lsvSources)
        Me.TabPage30.Controls.Add(Me.Panel12)
        Me.TabPage30.Controls.Add(Me.Panel11)
        Me.TabPage30.ImageIndex = 2
        Me.TabPage30.Location = New System.Drawing.Point(4, 27)
        Me.TabPage30.Name = "TabPage30"
        Me.TabPage30.Size = New System.Drawing.Size(522, 413)
        Me.TabPage30.TabIndex = 3
        Me.TabPage30.Text = "Working Sources"
        Me.TabPage30.UseVisualStyleBackColor = True
        '
        'lsvSources
        '
        Me.lsvSources.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader19, Me.ColumnHeader20, Me.ColumnHeader21, Me.ColumnHeader22})
        Me.lsvSources.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lsvSources.FullRowSelect = True
        Me.lsvSources.GridLines = True
        Me.lsvSources.Location = New System.Drawing.Point(0, 74)
        Me.lsvSources.Name = "lsvSources"
        Me.lsvSources.Size = New System.Drawing.Size(522, 271)
        Me.lsvSources.SmallImageList = Me.ImageList1
        Me.lsvSources.TabIndex = 50
        Me.lsvSources.UseCompatibleStateImageBehavior = False
        Me.lsvSources.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader19
        '
        Me.ColumnHeader19.Text = "Name"
        Me.ColumnHeader19.Width = 200
        '
        'ColumnHeader20
        '
        Me.ColumnHeader20.Text = "Type"
        Me.ColumnHeader20.Width = 100
        '
        'ColumnHeader21
        '
        Me.ColumnHeader21.Text = "Size"
        Me.ColumnHeader21.Width = 100
        '
        'ColumnHeader22
        '
        Me.ColumnHeader22.Text = "Date"
        Me.ColumnHeader22.Width = 100
        '
        'Panel12
        '
        Me.Panel12.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Panel12.Controls.Add(Me.chkResizeJPG)
        Me.Panel12.Controls.Add(Me.butDownloadSources)
        Me.Panel12.Controls.Add(Me.radCloud)
        Me.Panel12.Controls.Add(Me.radNetwork)
        Me.Panel12.Controls.Add(Me.radLocal)
        Me.Panel12.Controls.Add(Me.butRePublish)
        Me.Panel12.Controls.Add(Me.butCloudManage)
        Me.Panel12.Controls.Add(Me.butRefreshSources)
        Me.Panel12.Controls.Add(Me.butUploadSources)
        Me.Panel12.Controls.Add(Me.butDeleteSources)
        Me.Panel12.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel12.Location = New System.Drawing.Point(0, 0)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Size = New System.Drawing.Size(522, 74)
        Me.Panel12.TabIndex = 49
        '
        'chkResizeJPG
        '
        Me.chkResizeJPG.AutoSize = True
        Me.chkResizeJPG.Location = New System.Drawing.Point(247, 48)
        Me.chkResizeJPG.Name = "chkResizeJPG"
        Me.chkResizeJPG.Size = New System.Drawing.Size(136, 24)
        Me.chkResizeJPG.TabIndex = 19
        Me.chkResizeJPG.Text = "Auto Resize JPG"
        Me.ToolTip1.SetToolTip(Me.chkResizeJPG, "Automatically resize dropped JPG files to reduce size")
        Me.chkResizeJPG.UseVisualStyleBackColor = True
        '
        'butDownloadSources
        '
        Me.butDownloadSources.AutoSize = True
        Me.butDownloadSources.Enabled = False
        Me.butDownloadSources.Image = CType(resources.GetObject("butDownloadSources.Image"), System.Drawing.Image)
        Me.butDownloadSources.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.butDownloadSources.Location = New System.Drawing.Point(285, 3)
        Me.butDownloadSources.Name = "butDownloadSources"
        Me.butDownloadSources.Size = New System.Drawing.Size(103, 38)
        Me.butDownloadSources.TabIndex = 18
        Me.butDownloadSources.Text = "Download"
        Me.butDownloadSources.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.butDownloadSources, "Download cloud files - checked items to local")
        Me.butDownloadSources.UseVisualStyleBackColor = True
        '
        'radCloud
        '
        Me.radCloud.AutoSize = True
        Me.radCloud.Location = New System.Drawing.Point(148, 48)
        Me.radCloud.Name = "radCloud"
        Me.radCloud.Size = New System.Drawing.Size(69, 24)
        Me.radCloud.TabIndex = 16
        Me.radCloud.TabStop = True
        Me.radCloud.Text = "Cloud"
        Me.ToolTip1.SetToolTip(Me.radCloud, "Cloud backup storage")
        Me.radCloud.UseVisualStyleBackColor = True
        '
        'radNetwork
        '
        Me.radNetwork.AutoSize = True
        Me.radNetwork.Location = New System.Drawing.Point(76, 48)
        Me.radNetwork.Name = "radNetwork"
        Me.radNetwork.Size = New System.Drawing.Size(86, 24)
        Me.radNetwork.TabIndex = 15
        Me.radNetwork.TabStop = True
        Me.radNetwork.Text = "Network"
        Me.ToolTip1.SetToolTip(Me.radNetwork, "Network working folder")
        Me.radNetwork.UseVisualStyleBackColor = True
        '
        'radLocal
        '
        Me.radLocal.AutoSize = True
        Me.radLocal.Checked = True
        Me.radLocal.Location = New System.Drawing.Point(17, 48)
        Me.radLocal.Name = "radLocal"
        Me.radLocal.Size = New System.Drawing.Size(65, 24)
        Me.radLocal.TabIndex = 14
        Me.radLocal.TabStop = True
        Me.radLocal.Text = "Local"
        Me.ToolTip1.SetToolTip(Me.radLocal, "Local working folder")
        Me.radLocal.UseVisualStyleBackColor = True
        '
        'butRePublish
        '
        Me.butRePublish.Image = CType(resources.GetObject("butRePublish.Image"), System.Drawing.Image)
        Me.butRePublish.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.butRePublish.Location = New System.Drawing.Point(90, 4)
        Me.butRePublish.Name = "butRePublish"
        Me.butRePublish.Size = New System.Drawing.Size(86, 38)
        Me.butRePublish.TabIndex = 13
        Me.butRePublish.Text = "Publish"
        Me.butRePublish.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.butRePublish, "Publish or Re-publish using working sources")
        Me.butRePublish.UseVisualStyleBackColor = True
        '
        'butCloudManage
        '
        Me.butCloudManage.AutoSize = True
        Me.butCloudManage.Enabled = False
        Me.butCloudManage.Image = CType(resources.GetObject("butCloudManage.Image"), System.Drawing.Image)
        Me.butCloudManage.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.butCloudManage.Location = New System.Drawing.Point(413, 4)
        Me.butCloudManage.Name = "butCloudManage"
        Me.butCloudManage.Size = New System.Drawing.Size(103, 38)
        Me.butCloudManage.TabIndex = 12
        Me.butCloudManage.Text = "Manage"
        Me.butCloudManage.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.butCloudManage.UseVisualStyleBackColor = True
        Me.butCloudManage.Visible = False
        '
        'butRefreshSources
        '
        Me.butRefreshSources.AutoSize = True
        Me.butRefreshSources.Image = CType(resources.GetObject("butRefreshSources.Image"), System.Drawing.Image)
        Me.butRefreshSources.Location = New System.Drawing.Point(2, 3)
        Me.butRefreshSources.Name = "butRefreshSources"
        Me.butRefreshSources.Size = New System.Drawing.Size(38, 38)
        Me.butRefreshSources.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.butRefreshSources, "Refresh file list")
        Me.butRefreshSources.UseVisualStyleBackColor = True
        '
        'butUploadSources
        '
        Me.butUploadSources.AutoSize = True
        Me.butUploadSources.Image = CType(resources.GetObject("butUploadSources.Image"), System.Drawing.Image)
        Me.butUploadSources.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.butUploadSources.Location = New System.Drawing.Point(182, 3)
        Me.butUploadSources.Name = "butUploadSources"
        Me.butUploadSources.Size = New System.Drawing.Size(97, 38)
        Me.butUploadSources.TabIndex = 10
        Me.butUploadSources.Text = "Backup"
        Me.butUploadSources.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.butUploadSources, "Backup checked files to the network or cloud ")
        Me.butUploadSources.UseVisualStyleBackColor = True
        '
        'butDeleteSources
        '
        Me.butDeleteSources.AutoSize = True
        Me.butDeleteSources.Image = CType(resources.GetObject("butDeleteSources.Image"), System.Drawing.Image)
        Me.butDeleteSources.Location = New System.Drawing.Point(46, 4)
        Me.butDeleteSources.Name = "butDeleteSources"
        Me.butDeleteSources.Size = New System.Drawing.Size(38, 38)
        Me.butDeleteSources.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.butDeleteSources, "Delete the selected file - one at a time")
        Me.butDeleteSources.UseVisualStyleBackColor = True
        '
        'Panel11
        '
        Me.Panel11.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Panel11.Controls.Add(Me.chkHasShareData)
        Me.Panel11.Controls.Add(Me.LinkLabel6)
        Me.Panel11.Controls.Add(Me.chkArchiveFnd)
        Me.Panel11.Controls.Add(Me.panSrcDrop)
        Me.Panel11.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel11.Location = New System.Drawing.Point(0, 345)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(522, 68)
        Me.Panel11.TabIndex = 48
        '
        'chkHasShareData
        '
        Me.chkHasShareData.AutoSize = True
        Me.chkHasShareData.Location = New System.Drawing.Point(40, 6)
        Me.chkHasShareData.Name = "chkHasShareData"
        Me.chkHasShareData.Size = New System.Drawing.Size(130, 24)
        Me.chkHasShareData.TabIndex = 66
        Me.chkHasShareData.Text = "Has Share Files"
        Me.chkHasShareData.UseVisualStyleBackColor = True
        '
        'LinkLabel6
        '
        Me.LinkLabel6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel6.AutoSize = True
        Me.LinkLabel6.Location = New System.Drawing.Point(40, 33)
        Me.LinkLabel6.Name = "LinkLabel6"
        Me.LinkLabel6.Size = New System.Drawing.Size(208, 20)
        Me.LinkLabel6.TabIndex = 65
        Me.LinkLabel6.TabStop = True
        Me.LinkLabel6.Text = "Open Working Source Folder..."
        '
        'chkArchiveFnd
        '
        Me.chkArchiveFnd.AutoSize = True
        Me.chkArchiveFnd.Location = New System.Drawing.Point(162, 6)
        Me.chkArchiveFnd.Name = "chkArchiveFnd"
        Me.chkArchiveFnd.Size = New System.Drawing.Size(135, 24)
        Me.chkArchiveFnd.TabIndex = 11
        Me.chkArchiveFnd.Text = "Has Cloud Data"
        Me.chkArchiveFnd.UseVisualStyleBackColor = True
        '
        'panSrcDrop
        '
        Me.panSrcDrop.AllowDrop = True
        Me.panSrcDrop.BackColor = System.Drawing.Color.PaleTurquoise
        Me.panSrcDrop.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panSrcDrop.Controls.Add(Me.Label82)
        Me.panSrcDrop.Dock = System.Windows.Forms.DockStyle.Right
        Me.panSrcDrop.Location = New System.Drawing.Point(328, 0)
        Me.panSrcDrop.Name = "panSrcDrop"
        Me.panSrcDrop.Size = New System.Drawing.Size(194, 68)
        Me.panSrcDrop.TabIndex = 47
        Me.ToolTip1.SetToolTip(Me.panSrcDrop, "Drop files to working source folder")
        '
        'Label82
        '
        Me.Label82.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label82.AutoSize = True
        Me.Label82.Location = New System.Drawing.Point(52, 23)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(98, 20)
        Me.Label82.TabIndex = 0
        Me.Label82.Text = "Drop Sources"
        Me.Label82.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'TabPage21
        '
        Me.TabPage21.Controls.Add(Me.Panel7)
        Me.TabPage21.ImageIndex = 1
        Me.TabPage21.Location = New System.Drawing.Point(4, 27)
        Me.TabPage21.Name = "TabPage21"
        Me.TabPage21.Size = New System.Drawing.Size(522, 413)
        Me.TabPage21.TabIndex = 2
        Me.TabPage21.Text = "Shared Sources"
        Me.TabPage21.UseVisualStyleBackColor = True
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Panel7.Controls.Add(Me.txtUploadedFileLink)
        Me.Panel7.Controls.Add(Me.txtMediaDownload)
        Me.Panel7.Controls.Add(Me.txtDownloadDesc)
        Me.Panel7.Controls.Add(Me.txtURL)
        Me.Panel7.Controls.Add(Me.linkGenerateLinkList)
        Me.Panel7.Controls.Add(Me.butOpenUploadFileURL)
        Me.Panel7.Controls.Add(Me.LinkLabel7)
        Me.Panel7.Controls.Add(Me.Label84)
        Me.Panel7.Controls.Add(Me.chkUsePubFolder)
        Me.Panel7.Controls.Add(Me.Button11)
        Me.Panel7.Controls.Add(Me.Label53)
        Me.Panel7.Controls.Add(Me.butMediaDownload)
        Me.Panel7.Controls.Add(Me.butUpdateDownloads)
        Me.Panel7.Controls.Add(Me.butOpenURL)
        Me.Panel7.Controls.Add(Me.butDownloadRefresh)
        Me.Panel7.Controls.Add(Me.butDeleteUpload)
        Me.Panel7.Controls.Add(Me.butCloudUpload)
        Me.Panel7.Controls.Add(Me.Label51)
        Me.Panel7.Controls.Add(Me.lsvDownloads)
        Me.Panel7.Controls.Add(Me.Label49)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel7.Location = New System.Drawing.Point(0, 0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(522, 413)
        Me.Panel7.TabIndex = 6
        '
        'txtUploadedFileLink
        '
        Me.txtUploadedFileLink.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUploadedFileLink.Location = New System.Drawing.Point(12, 363)
        Me.txtUploadedFileLink.Name = "txtUploadedFileLink"
        Me.txtUploadedFileLink.ReadOnly = True
        Me.txtUploadedFileLink.Size = New System.Drawing.Size(382, 27)
        Me.txtUploadedFileLink.TabIndex = 66
        '
        'txtMediaDownload
        '
        Me.txtMediaDownload.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMediaDownload.Location = New System.Drawing.Point(12, 317)
        Me.txtMediaDownload.Name = "txtMediaDownload"
        Me.txtMediaDownload.Size = New System.Drawing.Size(384, 27)
        Me.txtMediaDownload.TabIndex = 19
        '
        'txtDownloadDesc
        '
        Me.txtDownloadDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDownloadDesc.Location = New System.Drawing.Point(10, 230)
        Me.txtDownloadDesc.Name = "txtDownloadDesc"
        Me.txtDownloadDesc.Size = New System.Drawing.Size(384, 27)
        Me.txtDownloadDesc.TabIndex = 13
        '
        'txtURL
        '
        Me.txtURL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtURL.Location = New System.Drawing.Point(12, 274)
        Me.txtURL.Name = "txtURL"
        Me.txtURL.ReadOnly = True
        Me.txtURL.Size = New System.Drawing.Size(384, 27)
        Me.txtURL.TabIndex = 10
        '
        'linkGenerateLinkList
        '
        Me.linkGenerateLinkList.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.linkGenerateLinkList.AutoSize = True
        Me.linkGenerateLinkList.Location = New System.Drawing.Point(9, 388)
        Me.linkGenerateLinkList.Name = "linkGenerateLinkList"
        Me.linkGenerateLinkList.Size = New System.Drawing.Size(235, 20)
        Me.linkGenerateLinkList.TabIndex = 69
        Me.linkGenerateLinkList.TabStop = True
        Me.linkGenerateLinkList.Text = "Generate Link List of Check Items..."
        '
        'butOpenUploadFileURL
        '
        Me.butOpenUploadFileURL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butOpenUploadFileURL.Location = New System.Drawing.Point(400, 360)
        Me.butOpenUploadFileURL.Name = "butOpenUploadFileURL"
        Me.butOpenUploadFileURL.Size = New System.Drawing.Size(103, 32)
        Me.butOpenUploadFileURL.TabIndex = 68
        Me.butOpenUploadFileURL.Text = "Open URL"
        Me.ToolTip1.SetToolTip(Me.butOpenUploadFileURL, "Open the URL for the selected file")
        Me.butOpenUploadFileURL.UseVisualStyleBackColor = True
        '
        'LinkLabel7
        '
        Me.LinkLabel7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel7.AutoSize = True
        Me.LinkLabel7.Location = New System.Drawing.Point(263, 345)
        Me.LinkLabel7.Name = "LinkLabel7"
        Me.LinkLabel7.Size = New System.Drawing.Size(131, 20)
        Me.LinkLabel7.TabIndex = 67
        Me.LinkLabel7.TabStop = True
        Me.LinkLabel7.Text = "Copy to Clipboard"
        '
        'Label84
        '
        Me.Label84.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label84.AutoSize = True
        Me.Label84.Location = New System.Drawing.Point(9, 345)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(132, 20)
        Me.Label84.TabIndex = 65
        Me.Label84.Text = "Selected File Link..."
        '
        'chkUsePubFolder
        '
        Me.chkUsePubFolder.AutoSize = True
        Me.chkUsePubFolder.Location = New System.Drawing.Point(445, 14)
        Me.chkUsePubFolder.Name = "chkUsePubFolder"
        Me.chkUsePubFolder.Size = New System.Drawing.Size(117, 24)
        Me.chkUsePubFolder.TabIndex = 21
        Me.chkUsePubFolder.Text = "Public Folder"
        Me.chkUsePubFolder.UseVisualStyleBackColor = True
        Me.chkUsePubFolder.Visible = False
        '
        'Button11
        '
        Me.Button11.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button11.Location = New System.Drawing.Point(400, 316)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(103, 32)
        Me.Button11.TabIndex = 18
        Me.Button11.Text = "Open"
        Me.ToolTip1.SetToolTip(Me.Button11, "Open the download folder in windows explorer")
        Me.Button11.UseVisualStyleBackColor = True
        '
        'Label53
        '
        Me.Label53.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(9, 299)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(124, 20)
        Me.Label53.TabIndex = 20
        Me.Label53.Text = "Download Folder"
        '
        'butMediaDownload
        '
        Me.butMediaDownload.AutoSize = True
        Me.butMediaDownload.Image = CType(resources.GetObject("butMediaDownload.Image"), System.Drawing.Image)
        Me.butMediaDownload.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.butMediaDownload.Location = New System.Drawing.Point(185, 3)
        Me.butMediaDownload.Name = "butMediaDownload"
        Me.butMediaDownload.Size = New System.Drawing.Size(131, 38)
        Me.butMediaDownload.TabIndex = 17
        Me.butMediaDownload.Text = "Download Files"
        Me.butMediaDownload.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.butMediaDownload, "Download checked files to the working sources folder")
        Me.butMediaDownload.UseVisualStyleBackColor = True
        '
        'butUpdateDownloads
        '
        Me.butUpdateDownloads.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butUpdateDownloads.Location = New System.Drawing.Point(400, 227)
        Me.butUpdateDownloads.Name = "butUpdateDownloads"
        Me.butUpdateDownloads.Size = New System.Drawing.Size(103, 32)
        Me.butUpdateDownloads.TabIndex = 12
        Me.butUpdateDownloads.Text = "Update"
        Me.ToolTip1.SetToolTip(Me.butUpdateDownloads, "Update the description tag for the selected item")
        Me.butUpdateDownloads.UseVisualStyleBackColor = True
        '
        'butOpenURL
        '
        Me.butOpenURL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butOpenURL.Location = New System.Drawing.Point(400, 271)
        Me.butOpenURL.Name = "butOpenURL"
        Me.butOpenURL.Size = New System.Drawing.Size(103, 32)
        Me.butOpenURL.TabIndex = 16
        Me.butOpenURL.Text = "Open URL"
        Me.ToolTip1.SetToolTip(Me.butOpenURL, "Open the shared folder URL")
        Me.butOpenURL.UseVisualStyleBackColor = True
        '
        'butDownloadRefresh
        '
        Me.butDownloadRefresh.AutoSize = True
        Me.butDownloadRefresh.Image = CType(resources.GetObject("butDownloadRefresh.Image"), System.Drawing.Image)
        Me.butDownloadRefresh.Location = New System.Drawing.Point(13, 3)
        Me.butDownloadRefresh.Name = "butDownloadRefresh"
        Me.butDownloadRefresh.Size = New System.Drawing.Size(38, 38)
        Me.butDownloadRefresh.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.butDownloadRefresh, "Refresh shared file list")
        Me.butDownloadRefresh.UseVisualStyleBackColor = True
        '
        'butDeleteUpload
        '
        Me.butDeleteUpload.AutoSize = True
        Me.butDeleteUpload.Image = CType(resources.GetObject("butDeleteUpload.Image"), System.Drawing.Image)
        Me.butDeleteUpload.Location = New System.Drawing.Point(330, 3)
        Me.butDeleteUpload.Name = "butDeleteUpload"
        Me.butDeleteUpload.Size = New System.Drawing.Size(38, 38)
        Me.butDeleteUpload.TabIndex = 15
        Me.ToolTip1.SetToolTip(Me.butDeleteUpload, "Delete checked items")
        Me.butDeleteUpload.UseVisualStyleBackColor = True
        '
        'butCloudUpload
        '
        Me.butCloudUpload.AutoSize = True
        Me.butCloudUpload.Image = CType(resources.GetObject("butCloudUpload.Image"), System.Drawing.Image)
        Me.butCloudUpload.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.butCloudUpload.Location = New System.Drawing.Point(57, 3)
        Me.butCloudUpload.Name = "butCloudUpload"
        Me.butCloudUpload.Size = New System.Drawing.Size(122, 38)
        Me.butCloudUpload.TabIndex = 8
        Me.butCloudUpload.Text = "Upload Files"
        Me.butCloudUpload.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.butCloudUpload, "Upload files to the cloud storage for sharing")
        Me.butCloudUpload.UseVisualStyleBackColor = True
        '
        'Label51
        '
        Me.Label51.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(7, 212)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(85, 20)
        Me.Label51.TabIndex = 14
        Me.Label51.Text = "Description"
        '
        'lsvDownloads
        '
        Me.lsvDownloads.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lsvDownloads.CheckBoxes = True
        Me.lsvDownloads.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2, Me.ColumnHeader6, Me.ColumnHeader4, Me.ColumnHeader5})
        Me.lsvDownloads.FullRowSelect = True
        Me.lsvDownloads.GridLines = True
        Me.lsvDownloads.Location = New System.Drawing.Point(13, 47)
        Me.lsvDownloads.Name = "lsvDownloads"
        Me.lsvDownloads.Size = New System.Drawing.Size(493, 160)
        Me.lsvDownloads.SmallImageList = Me.ImageList1
        Me.lsvDownloads.TabIndex = 9
        Me.lsvDownloads.UseCompatibleStateImageBehavior = False
        Me.lsvDownloads.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "File Name"
        Me.ColumnHeader2.Width = 114
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Size"
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Description"
        Me.ColumnHeader4.Width = 262
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "URL"
        Me.ColumnHeader5.Width = 250
        '
        'Label49
        '
        Me.Label49.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(9, 256)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(81, 20)
        Me.Label49.TabIndex = 11
        Me.Label49.Text = "Folder URL"
        '
        'TabPage31
        '
        Me.TabPage31.Controls.Add(Me.panSceneMap)
        Me.TabPage31.Controls.Add(Me.Panel10)
        Me.TabPage31.ImageIndex = 4
        Me.TabPage31.Location = New System.Drawing.Point(4, 27)
        Me.TabPage31.Name = "TabPage31"
        Me.TabPage31.Size = New System.Drawing.Size(522, 413)
        Me.TabPage31.TabIndex = 4
        Me.TabPage31.Text = "Scene Map"
        Me.TabPage31.UseVisualStyleBackColor = True
        '
        'panSceneMap
        '
        Me.panSceneMap.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.panSceneMap.Controls.Add(Me.butRefreshMap)
        Me.panSceneMap.Controls.Add(Me.TabControl8)
        Me.panSceneMap.Controls.Add(Me.chk3DBounds)
        Me.panSceneMap.Controls.Add(Me.butPublishSceneMap)
        Me.panSceneMap.Controls.Add(Me.butViewSceneMap)
        Me.panSceneMap.Controls.Add(Me.Label91)
        Me.panSceneMap.Controls.Add(Me.mapZoom)
        Me.panSceneMap.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panSceneMap.Location = New System.Drawing.Point(0, 0)
        Me.panSceneMap.Name = "panSceneMap"
        Me.panSceneMap.Size = New System.Drawing.Size(522, 348)
        Me.panSceneMap.TabIndex = 67
        '
        'butRefreshMap
        '
        Me.butRefreshMap.AutoSize = True
        Me.butRefreshMap.Image = CType(resources.GetObject("butRefreshMap.Image"), System.Drawing.Image)
        Me.butRefreshMap.Location = New System.Drawing.Point(8, 8)
        Me.butRefreshMap.Name = "butRefreshMap"
        Me.butRefreshMap.Size = New System.Drawing.Size(38, 38)
        Me.butRefreshMap.TabIndex = 74
        Me.ToolTip1.SetToolTip(Me.butRefreshMap, "Refresh the published layers list")
        Me.butRefreshMap.UseVisualStyleBackColor = True
        '
        'TabControl8
        '
        Me.TabControl8.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TabControl8.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl8.Controls.Add(Me.TabPage34)
        Me.TabControl8.Controls.Add(Me.TabPage35)
        Me.TabControl8.Location = New System.Drawing.Point(8, 53)
        Me.TabControl8.Name = "TabControl8"
        Me.TabControl8.SelectedIndex = 0
        Me.TabControl8.Size = New System.Drawing.Size(511, 289)
        Me.TabControl8.TabIndex = 65
        '
        'TabPage34
        '
        Me.TabPage34.Controls.Add(Me.linkSetZoom)
        Me.TabPage34.Controls.Add(Me.linkSetGroup)
        Me.TabPage34.Controls.Add(Me.butAddLineJson)
        Me.TabPage34.Controls.Add(Me.Button21)
        Me.TabPage34.Controls.Add(Me.Button22)
        Me.TabPage34.Controls.Add(Me.butSceneMapExport)
        Me.TabPage34.Controls.Add(Me.lsvSceneLayers)
        Me.TabPage34.Controls.Add(Me.Button23)
        Me.TabPage34.Controls.Add(Me.butEditSceneLayers)
        Me.TabPage34.Location = New System.Drawing.Point(4, 4)
        Me.TabPage34.Name = "TabPage34"
        Me.TabPage34.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage34.Size = New System.Drawing.Size(503, 256)
        Me.TabPage34.TabIndex = 0
        Me.TabPage34.Text = "Layers"
        Me.TabPage34.UseVisualStyleBackColor = True
        '
        'linkSetZoom
        '
        Me.linkSetZoom.AutoSize = True
        Me.linkSetZoom.Location = New System.Drawing.Point(408, 16)
        Me.linkSetZoom.Name = "linkSetZoom"
        Me.linkSetZoom.Size = New System.Drawing.Size(79, 20)
        Me.linkSetZoom.TabIndex = 74
        Me.linkSetZoom.TabStop = True
        Me.linkSetZoom.Text = "Search ZM"
        '
        'linkSetGroup
        '
        Me.linkSetGroup.AutoSize = True
        Me.linkSetGroup.Location = New System.Drawing.Point(352, 16)
        Me.linkSetGroup.Name = "linkSetGroup"
        Me.linkSetGroup.Size = New System.Drawing.Size(50, 20)
        Me.linkSetGroup.TabIndex = 73
        Me.linkSetGroup.TabStop = True
        Me.linkSetGroup.Text = "Group"
        Me.ToolTip1.SetToolTip(Me.linkSetGroup, "Create a group based on checked items")
        '
        'butAddLineJson
        '
        Me.butAddLineJson.Location = New System.Drawing.Point(368, 102)
        Me.butAddLineJson.Name = "butAddLineJson"
        Me.butAddLineJson.Size = New System.Drawing.Size(102, 30)
        Me.butAddLineJson.TabIndex = 18
        Me.butAddLineJson.Text = "Add"
        Me.butAddLineJson.UseVisualStyleBackColor = True
        Me.butAddLineJson.Visible = False
        '
        'Button21
        '
        Me.Button21.AutoSize = True
        Me.Button21.Enabled = False
        Me.Button21.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button21.Image = CType(resources.GetObject("Button21.Image"), System.Drawing.Image)
        Me.Button21.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button21.Location = New System.Drawing.Point(10, 6)
        Me.Button21.Name = "Button21"
        Me.Button21.Size = New System.Drawing.Size(90, 38)
        Me.Button21.TabIndex = 66
        Me.Button21.Text = "Layers"
        Me.Button21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Button21, "Add GeoJSON layer")
        Me.Button21.UseVisualStyleBackColor = True
        '
        'Button22
        '
        Me.Button22.AutoSize = True
        Me.Button22.Enabled = False
        Me.Button22.Image = CType(resources.GetObject("Button22.Image"), System.Drawing.Image)
        Me.Button22.Location = New System.Drawing.Point(202, 7)
        Me.Button22.Name = "Button22"
        Me.Button22.Size = New System.Drawing.Size(38, 38)
        Me.Button22.TabIndex = 67
        Me.ToolTip1.SetToolTip(Me.Button22, "Delete Checked Items")
        Me.Button22.UseVisualStyleBackColor = True
        '
    End Sub

End Class
