Partial Class frm3dTools
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm3dTools))
        '
        'butSceneMapExport
        '
        Me.butSceneMapExport.AutoSize = True
        Me.butSceneMapExport.Enabled = False
        Me.butSceneMapExport.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.butSceneMapExport.Image = CType(resources.GetObject("butSceneMapExport.Image"), System.Drawing.Image)
        Me.butSceneMapExport.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.butSceneMapExport.Location = New System.Drawing.Point(308, 6)
        Me.butSceneMapExport.Name = "butSceneMapExport"
        Me.butSceneMapExport.Size = New System.Drawing.Size(38, 38)
        Me.butSceneMapExport.TabIndex = 72
        Me.butSceneMapExport.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.butSceneMapExport, "Export GeoJSON layers - convert to XML and CSV")
        Me.butSceneMapExport.UseVisualStyleBackColor = True
        '
        'lsvSceneLayers
        '
        Me.lsvSceneLayers.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lsvSceneLayers.CheckBoxes = True
        Me.lsvSceneLayers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader29, Me.ColumnHeader30, Me.ColumnHeader31})
        Me.lsvSceneLayers.FullRowSelect = True
        Me.lsvSceneLayers.GridLines = True
        Me.lsvSceneLayers.Location = New System.Drawing.Point(10, 50)
        Me.lsvSceneLayers.Name = "lsvSceneLayers"
        Me.lsvSceneLayers.Size = New System.Drawing.Size(491, 439)
        Me.lsvSceneLayers.TabIndex = 19
        Me.ToolTip1.SetToolTip(Me.lsvSceneLayers, "Set Search Zoom for checked items")
        Me.lsvSceneLayers.UseCompatibleStateImageBehavior = False
        Me.lsvSceneLayers.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader29
        '
        Me.ColumnHeader29.Text = "Name"
        Me.ColumnHeader29.Width = 300
        '
        'ColumnHeader30
        '
        Me.ColumnHeader30.Text = "group"
        Me.ColumnHeader30.Width = 136
        '
        'ColumnHeader31
        '
        Me.ColumnHeader31.Text = "zoom"
        '
        'Button23
        '
        Me.Button23.AutoSize = True
        Me.Button23.Enabled = False
        Me.Button23.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button23.Image = CType(resources.GetObject("Button23.Image"), System.Drawing.Image)
        Me.Button23.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button23.Location = New System.Drawing.Point(106, 7)
        Me.Button23.Name = "Button23"
        Me.Button23.Size = New System.Drawing.Size(90, 38)
        Me.Button23.TabIndex = 70
        Me.Button23.Text = "Tiles"
        Me.Button23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Button23, "Add Published XYZ Tile Layer")
        Me.Button23.UseVisualStyleBackColor = True
        '
        'butEditSceneLayers
        '
        Me.butEditSceneLayers.AutoSize = True
        Me.butEditSceneLayers.Enabled = False
        Me.butEditSceneLayers.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.butEditSceneLayers.Image = CType(resources.GetObject("butEditSceneLayers.Image"), System.Drawing.Image)
        Me.butEditSceneLayers.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.butEditSceneLayers.Location = New System.Drawing.Point(264, 7)
        Me.butEditSceneLayers.Name = "butEditSceneLayers"
        Me.butEditSceneLayers.Size = New System.Drawing.Size(38, 38)
        Me.butEditSceneLayers.TabIndex = 71
        Me.butEditSceneLayers.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.butEditSceneLayers, "Manage Editable Layers (Points, Lines, Fills)")
        Me.butEditSceneLayers.UseVisualStyleBackColor = True
        '
        'TabPage35
        '
        Me.TabPage35.Controls.Add(Me.GroupBox5)
        Me.TabPage35.Controls.Add(Me.GroupBox6)
        Me.TabPage35.Location = New System.Drawing.Point(4, 4)
        Me.TabPage35.Name = "TabPage35"
        Me.TabPage35.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage35.Size = New System.Drawing.Size(503, 260)
        Me.TabPage35.TabIndex = 1
        Me.TabPage35.Text = "XYZ Tiles"
        Me.TabPage35.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox5.Controls.Add(Me.LinkLabel9)
        Me.GroupBox5.Controls.Add(Me.txtXYZTilesURL)
        Me.GroupBox5.Controls.Add(Me.Label89)
        Me.GroupBox5.Controls.Add(Me.chkSceneTilesFound)
        Me.GroupBox5.Controls.Add(Me.panDropXYZ)
        Me.GroupBox5.Controls.Add(Me.chkLinesJson)
        Me.GroupBox5.Location = New System.Drawing.Point(16, 15)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(470, 142)
        Me.GroupBox5.TabIndex = 5
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "XYZ Tiles"
        '
        'LinkLabel9
        '
        Me.LinkLabel9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel9.AutoSize = True
        Me.LinkLabel9.Location = New System.Drawing.Point(336, 74)
        Me.LinkLabel9.Name = "LinkLabel9"
        Me.LinkLabel9.Size = New System.Drawing.Size(131, 20)
        Me.LinkLabel9.TabIndex = 66
        Me.LinkLabel9.TabStop = True
        Me.LinkLabel9.Text = "Copy to Clipboard"
        '
        'txtXYZTilesURL
        '
        Me.txtXYZTilesURL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtXYZTilesURL.Location = New System.Drawing.Point(12, 97)
        Me.txtXYZTilesURL.Name = "txtXYZTilesURL"
        Me.txtXYZTilesURL.ReadOnly = True
        Me.txtXYZTilesURL.Size = New System.Drawing.Size(455, 27)
        Me.txtXYZTilesURL.TabIndex = 65
        '
        'Label89
        '
        Me.Label89.AutoSize = True
        Me.Label89.Location = New System.Drawing.Point(9, 74)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(108, 20)
        Me.Label89.TabIndex = 64
        Me.Label89.Text = "SceneTiles URL"
        '
        'chkSceneTilesFound
        '
        Me.chkSceneTilesFound.AutoSize = True
        Me.chkSceneTilesFound.Location = New System.Drawing.Point(210, 32)
        Me.chkSceneTilesFound.Name = "chkSceneTilesFound"
        Me.chkSceneTilesFound.Size = New System.Drawing.Size(146, 24)
        Me.chkSceneTilesFound.TabIndex = 48
        Me.chkSceneTilesFound.Text = "Tile Folder Found"
        Me.chkSceneTilesFound.UseVisualStyleBackColor = True
        '
        'panDropXYZ
        '
        Me.panDropXYZ.AllowDrop = True
        Me.panDropXYZ.BackColor = System.Drawing.Color.LightSkyBlue
        Me.panDropXYZ.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panDropXYZ.Controls.Add(Me.Label88)
        Me.panDropXYZ.Location = New System.Drawing.Point(8, 20)
        Me.panDropXYZ.Name = "panDropXYZ"
        Me.panDropXYZ.Size = New System.Drawing.Size(196, 51)
        Me.panDropXYZ.TabIndex = 47
        Me.ToolTip1.SetToolTip(Me.panDropXYZ, "Drop XYZ tiles folder to publish -" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "if TMS format be sure to check option")
        '
        'Label88
        '
        Me.Label88.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label88.AutoSize = True
        Me.Label88.Location = New System.Drawing.Point(27, 12)
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(147, 20)
        Me.Label88.TabIndex = 0
        Me.Label88.Text = "Drop XYZ Tile Folder"
        Me.Label88.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'chkLinesJson
        '
        Me.chkLinesJson.AutoSize = True
        Me.chkLinesJson.Location = New System.Drawing.Point(393, 32)
        Me.chkLinesJson.Name = "chkLinesJson"
        Me.chkLinesJson.Size = New System.Drawing.Size(64, 24)
        Me.chkLinesJson.TabIndex = 17
        Me.chkLinesJson.Text = "Lines"
        Me.chkLinesJson.UseVisualStyleBackColor = True
        Me.chkLinesJson.Visible = False
        '
        'GroupBox6
        '
        Me.GroupBox6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox6.Controls.Add(Me.txtBaseXYZ)
        Me.GroupBox6.Location = New System.Drawing.Point(19, 163)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(470, 72)
        Me.GroupBox6.TabIndex = 15
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Base XYZ"
        '
        'txtBaseXYZ
        '
        Me.txtBaseXYZ.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBaseXYZ.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtBaseXYZ.FormattingEnabled = True
        Me.txtBaseXYZ.Items.AddRange(New Object() {"USGS Basemap", "KY Basemap", "TN Basemap"})
        Me.txtBaseXYZ.Location = New System.Drawing.Point(3, 26)
        Me.txtBaseXYZ.Name = "txtBaseXYZ"
        Me.txtBaseXYZ.Size = New System.Drawing.Size(461, 28)
        Me.txtBaseXYZ.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.txtBaseXYZ, "Set Aerial Base Map")
        '
        'chk3DBounds
        '
        Me.chk3DBounds.AutoSize = True
        Me.chk3DBounds.Location = New System.Drawing.Point(388, 17)
        Me.chk3DBounds.Name = "chk3DBounds"
        Me.chk3DBounds.Size = New System.Drawing.Size(103, 24)
        Me.chk3DBounds.TabIndex = 73
        Me.chk3DBounds.Text = "3D Bounds"
        Me.chk3DBounds.UseVisualStyleBackColor = True
        '
        'butPublishSceneMap
        '
        Me.butPublishSceneMap.Enabled = False
        Me.butPublishSceneMap.Image = CType(resources.GetObject("butPublishSceneMap.Image"), System.Drawing.Image)
        Me.butPublishSceneMap.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.butPublishSceneMap.Location = New System.Drawing.Point(52, 8)
        Me.butPublishSceneMap.Name = "butPublishSceneMap"
        Me.butPublishSceneMap.Size = New System.Drawing.Size(96, 38)
        Me.butPublishSceneMap.TabIndex = 14
        Me.butPublishSceneMap.Text = "Publish"
        Me.butPublishSceneMap.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.butPublishSceneMap, "Publish the scene map to the cloud - create document")
        Me.butPublishSceneMap.UseVisualStyleBackColor = True
        '
        'butViewSceneMap
        '
        Me.butViewSceneMap.Enabled = False
        Me.butViewSceneMap.Location = New System.Drawing.Point(154, 9)
        Me.butViewSceneMap.Name = "butViewSceneMap"
        Me.butViewSceneMap.Size = New System.Drawing.Size(96, 37)
        Me.butViewSceneMap.TabIndex = 16
        Me.butViewSceneMap.Text = "View"
        Me.ToolTip1.SetToolTip(Me.butViewSceneMap, "View the published scene map")
        Me.butViewSceneMap.UseVisualStyleBackColor = True
        '
        'Label91
        '
        Me.Label91.AutoSize = True
        Me.Label91.Location = New System.Drawing.Point(333, 18)
        Me.Label91.Name = "Label91"
        Me.Label91.Size = New System.Drawing.Size(49, 20)
        Me.Label91.TabIndex = 69
        Me.Label91.Text = "Zoom"
        '
        'mapZoom
        '
        Me.mapZoom.Location = New System.Drawing.Point(273, 15)
        Me.mapZoom.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.mapZoom.Minimum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.mapZoom.Name = "mapZoom"
        Me.mapZoom.Size = New System.Drawing.Size(54, 27)
        Me.mapZoom.TabIndex = 68
        Me.ToolTip1.SetToolTip(Me.mapZoom, "Startup zoom level")
        Me.mapZoom.Value = New Decimal(New Integer() {12, 0, 0, 0})
        '
        'Panel10
        '
        Me.Panel10.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Panel10.Controls.Add(Me.txtSceneMapLink)
        Me.Panel10.Controls.Add(Me.LinkLabel8)
        Me.Panel10.Controls.Add(Me.Label87)
        Me.Panel10.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel10.Location = New System.Drawing.Point(0, 348)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(522, 65)
        Me.Panel10.TabIndex = 4
        '
        'txtSceneMapLink
        '
        Me.txtSceneMapLink.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSceneMapLink.Location = New System.Drawing.Point(13, 25)
        Me.txtSceneMapLink.Name = "txtSceneMapLink"
        Me.txtSceneMapLink.ReadOnly = True
        Me.txtSceneMapLink.Size = New System.Drawing.Size(488, 27)
        Me.txtSceneMapLink.TabIndex = 63
        '
        'LinkLabel8
        '
        Me.LinkLabel8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel8.AutoSize = True
        Me.LinkLabel8.Location = New System.Drawing.Point(370, 3)
        Me.LinkLabel8.Name = "LinkLabel8"
        Me.LinkLabel8.Size = New System.Drawing.Size(131, 20)
        Me.LinkLabel8.TabIndex = 64
        Me.LinkLabel8.TabStop = True
        Me.LinkLabel8.Text = "Copy to Clipboard"
        '
        'Label87
        '
        Me.Label87.AutoSize = True
        Me.Label87.Location = New System.Drawing.Point(10, 7)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(198, 20)
        Me.Label87.TabIndex = 62
        Me.Label87.Text = "DalneRex GO Scene Map Link"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.TabControl2)
        Me.TabPage3.Controls.Add(Me.Panel2)
        Me.TabPage3.Location = New System.Drawing.Point(4, 29)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(774, 450)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Document"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage7)
        Me.TabControl2.Controls.Add(Me.TabPage33)
        Me.TabControl2.Controls.Add(Me.TabPage8)
        Me.TabControl2.Controls.Add(Me.TabPage11)
        Me.TabControl2.Controls.Add(Me.TabPage9)
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl2.Location = New System.Drawing.Point(0, 48)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(774, 402)
        Me.TabControl2.TabIndex = 36
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.GroupBox11)
        Me.TabPage7.Controls.Add(Me.GroupBox10)
        Me.TabPage7.Controls.Add(Me.GroupBox9)
        Me.TabPage7.Controls.Add(Me.GroupBox8)
        Me.TabPage7.Location = New System.Drawing.Point(4, 29)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage7.Size = New System.Drawing.Size(766, 369)
        Me.TabPage7.TabIndex = 0
        Me.TabPage7.Text = "Main"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'GroupBox11
        '
        Me.GroupBox11.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.GroupBox11.Controls.Add(Me.cboPointCloud)
        Me.GroupBox11.Controls.Add(Me.Label11)
        Me.GroupBox11.Controls.Add(Me.Label105)
        Me.GroupBox11.Controls.Add(Me.cboSizeType)
        Me.GroupBox11.Controls.Add(Me.cboColorType)
        Me.GroupBox11.Controls.Add(Me.Label10)
        Me.GroupBox11.Controls.Add(Me.Label97)
        Me.GroupBox11.Controls.Add(Me.Label12)
        Me.GroupBox11.Controls.Add(Me.cboMatGradient)
        Me.GroupBox11.Controls.Add(Me.txtDocName)
        Me.GroupBox11.Controls.Add(Me.txtPointSize)
        Me.GroupBox11.Controls.Add(Me.cboPointBudget)
        Me.GroupBox11.Controls.Add(Me.txtHtMax)
        Me.GroupBox11.Controls.Add(Me.Label8)
        Me.GroupBox11.Controls.Add(Me.Label40)
        Me.GroupBox11.Controls.Add(Me.cboBackground)
        Me.GroupBox11.Controls.Add(Me.txtHtMin)
        Me.GroupBox11.Controls.Add(Me.Label6)
        Me.GroupBox11.Controls.Add(Me.Label31)
        Me.GroupBox11.Controls.Add(Me.Label5)
        Me.GroupBox11.Controls.Add(Me.txtDocDesc)
        Me.GroupBox11.Controls.Add(Me.Label13)
        Me.GroupBox11.Location = New System.Drawing.Point(29, 6)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(555, 204)
        Me.GroupBox11.TabIndex = 103
        Me.GroupBox11.TabStop = False
        '
        'cboPointCloud
        '
        Me.cboPointCloud.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPointCloud.FormattingEnabled = True
        Me.cboPointCloud.Items.AddRange(New Object() {"gradient"})
        Me.cboPointCloud.Location = New System.Drawing.Point(110, 26)
        Me.cboPointCloud.Name = "cboPointCloud"
        Me.cboPointCloud.Size = New System.Drawing.Size(171, 28)
        Me.cboPointCloud.TabIndex = 35
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(289, 60)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(74, 20)
        Me.Label11.TabIndex = 17
        Me.Label11.Text = "Size Type:"
        '
        'Label105
        '
        Me.Label105.AutoSize = True
        Me.Label105.Location = New System.Drawing.Point(437, 129)
        Me.Label105.Name = "Label105"
        Me.Label105.Size = New System.Drawing.Size(37, 20)
        Me.Label105.TabIndex = 101
        Me.Label105.Text = "Max"
        '
        'cboSizeType
        '
        Me.cboSizeType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSizeType.FormattingEnabled = True
        Me.cboSizeType.Items.AddRange(New Object() {"FIXED", "ADAPTIVE"})
        Me.cboSizeType.Location = New System.Drawing.Point(372, 57)
        Me.cboSizeType.Name = "cboSizeType"
        Me.cboSizeType.Size = New System.Drawing.Size(170, 28)
        Me.cboSizeType.TabIndex = 18
        '
        'cboColorType
        '
        Me.cboColorType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboColorType.FormattingEnabled = True
        Me.cboColorType.Items.AddRange(New Object() {"RGB", "HEIGHT", "CLASSIFICATION", "RGB_HEIGHT", "INTENSITY", "COLOR:PURPLE", "COLOR:RED", "COLOR:BLUE", "COLOR:WHITE", "COLOR:GREEN", "COLOR:YELLOW", "COLOR:BLACK"})
        Me.cboColorType.Location = New System.Drawing.Point(372, 26)
        Me.cboColorType.Name = "cboColorType"
        Me.cboColorType.Size = New System.Drawing.Size(170, 28)
        Me.cboColorType.TabIndex = 16
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(287, 28)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(83, 20)
        Me.Label10.TabIndex = 15
        Me.Label10.Text = "Color Type:"
        '
        'Label97
        '
        Me.Label97.AutoSize = True
        Me.Label97.Location = New System.Drawing.Point(291, 161)
        Me.Label97.Name = "Label97"
        Me.Label97.Size = New System.Drawing.Size(69, 20)
        Me.Label97.TabIndex = 98
        Me.Label97.Text = "Gradient:"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(289, 94)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(76, 20)
        Me.Label12.TabIndex = 20
        Me.Label12.Text = "Point Size:"
        '
        'cboMatGradient
        '
        Me.cboMatGradient.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMatGradient.FormattingEnabled = True
        Me.cboMatGradient.Items.AddRange(New Object() {"GRAYSCALE", "RAINBOW", "SPECTRAL", "PLASMA", "YELLOW_GREEN", "VIRIDIS", "INFERNO"})
        Me.cboMatGradient.Location = New System.Drawing.Point(372, 158)
        Me.cboMatGradient.Name = "cboMatGradient"
        Me.cboMatGradient.Size = New System.Drawing.Size(173, 28)
        Me.cboMatGradient.TabIndex = 97
        '
        'txtDocName
        '
        Me.txtDocName.Location = New System.Drawing.Point(111, 58)
        Me.txtDocName.Name = "txtDocName"
        Me.txtDocName.ReadOnly = True
        Me.txtDocName.Size = New System.Drawing.Size(171, 27)
        Me.txtDocName.TabIndex = 23
        '
        'txtPointSize
        '
        Me.txtPointSize.Location = New System.Drawing.Point(372, 91)
        Me.txtPointSize.Name = "txtPointSize"
        Me.txtPointSize.Size = New System.Drawing.Size(57, 27)
        Me.txtPointSize.TabIndex = 40
        Me.txtPointSize.Text = "1"
        '
        'cboPointBudget
        '
        Me.cboPointBudget.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPointBudget.FormattingEnabled = True
        Me.cboPointBudget.Items.AddRange(New Object() {"1*1000*1000", "2*1000*1000", "3*1000*1000", "4*1000*1000", "5*1000*1000", "10*1000*1000", "15*1000*1000", "20*1000*1000"})
        Me.cboPointBudget.Location = New System.Drawing.Point(111, 158)
        Me.cboPointBudget.Name = "cboPointBudget"
        Me.cboPointBudget.Size = New System.Drawing.Size(171, 28)
        Me.cboPointBudget.TabIndex = 11
        '
        'txtHtMax
        '
        Me.txtHtMax.Location = New System.Drawing.Point(480, 125)
        Me.txtHtMax.Name = "txtHtMax"
        Me.txtHtMax.Size = New System.Drawing.Size(62, 27)
        Me.txtHtMax.TabIndex = 39
        Me.txtHtMax.Text = "10000"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(10, 161)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(97, 20)
        Me.Label8.TabIndex = 10
        Me.Label8.Text = "Point Budget:"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(291, 129)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(34, 20)
        Me.Label40.TabIndex = 38
        Me.Label40.Text = "Min"
        '
        'cboBackground
        '
        Me.cboBackground.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBackground.FormattingEnabled = True
        Me.cboBackground.Items.AddRange(New Object() {"gradient", "black", "white"})
        Me.cboBackground.Location = New System.Drawing.Point(111, 124)
        Me.cboBackground.Name = "cboBackground"
        Me.cboBackground.Size = New System.Drawing.Size(171, 28)
        Me.cboBackground.TabIndex = 7
        '
        'txtHtMin
        '
        Me.txtHtMin.Location = New System.Drawing.Point(372, 126)
        Me.txtHtMin.Name = "txtHtMin"
        Me.txtHtMin.Size = New System.Drawing.Size(57, 27)
        Me.txtHtMin.TabIndex = 37
        Me.txtHtMin.Text = "0"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(10, 126)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(91, 20)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "Background:"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(10, 28)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(88, 20)
        Me.Label31.TabIndex = 36
        Me.Label31.Text = "Point Cloud:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(10, 94)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(41, 20)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Title:"
        '
        'txtDocDesc
        '
        Me.txtDocDesc.Location = New System.Drawing.Point(111, 91)
        Me.txtDocDesc.Name = "txtDocDesc"
        Me.txtDocDesc.ReadOnly = True
        Me.txtDocDesc.Size = New System.Drawing.Size(171, 27)
        Me.txtDocDesc.TabIndex = 4
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(10, 61)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(83, 20)
        Me.Label13.TabIndex = 24
        Me.Label13.Text = "Doc Name:"
        '
        'GroupBox10
        '
        Me.GroupBox10.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.GroupBox10.Controls.Add(Me.Label92)
        Me.GroupBox10.Controls.Add(Me.chkEDL)
        Me.GroupBox10.Controls.Add(Me.Label9)
        Me.GroupBox10.Controls.Add(Me.NumericUpDown1)
        Me.GroupBox10.Controls.Add(Me.Panel13)
        Me.GroupBox10.Controls.Add(Me.chkMeasureFound)
        Me.GroupBox10.Controls.Add(Me.butClearMeasure)
        Me.GroupBox10.Controls.Add(Me.txtEDLRadius)
        Me.GroupBox10.Controls.Add(Me.txtEDLStrength)
        Me.GroupBox10.Controls.Add(Me.Label93)
        Me.GroupBox10.Location = New System.Drawing.Point(590, 6)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(142, 338)
        Me.GroupBox10.TabIndex = 102
        Me.GroupBox10.TabStop = False
        '
        'Label92
        '
        Me.Label92.AutoSize = True
        Me.Label92.Location = New System.Drawing.Point(6, 89)
        Me.Label92.Name = "Label92"
        Me.Label92.Size = New System.Drawing.Size(56, 20)
        Me.Label92.TabIndex = 96
        Me.Label92.Text = "Radius:"
        '
        'chkEDL
        '
        Me.chkEDL.AutoSize = True
        Me.chkEDL.Location = New System.Drawing.Point(10, 25)
        Me.chkEDL.Name = "chkEDL"
        Me.chkEDL.Size = New System.Drawing.Size(115, 24)
        Me.chkEDL.TabIndex = 14
        Me.chkEDL.Text = "EDL Enabled"
        Me.chkEDL.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 161)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(39, 20)
        Me.Label9.TabIndex = 13
        Me.Label9.Text = "FOV:"
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(78, 158)
        Me.NumericUpDown1.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(55, 27)
        Me.NumericUpDown1.TabIndex = 12
        Me.NumericUpDown1.Value = New Decimal(New Integer() {60, 0, 0, 0})
        '
        'Panel13
        '
        Me.Panel13.AllowDrop = True
        Me.Panel13.BackColor = System.Drawing.Color.YellowGreen
        Me.Panel13.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel13.Controls.Add(Me.Label14)
        Me.Panel13.Location = New System.Drawing.Point(10, 248)
        Me.Panel13.Name = "Panel13"
        Me.Panel13.Size = New System.Drawing.Size(123, 50)
        Me.Panel13.TabIndex = 45
        '
        'Label14
        '
        Me.Label14.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(10, 14)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(103, 20)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "Drop Measure"
        '
        'chkMeasureFound
        '
        Me.chkMeasureFound.AutoSize = True
        Me.chkMeasureFound.Location = New System.Drawing.Point(26, 304)
        Me.chkMeasureFound.Name = "chkMeasureFound"
        Me.chkMeasureFound.Size = New System.Drawing.Size(72, 24)
        Me.chkMeasureFound.TabIndex = 46
        Me.chkMeasureFound.Text = "Found"
        Me.chkMeasureFound.UseVisualStyleBackColor = True
        '
        'butClearMeasure
        '
        Me.butClearMeasure.Location = New System.Drawing.Point(10, 215)
        Me.butClearMeasure.Name = "butClearMeasure"
        Me.butClearMeasure.Size = New System.Drawing.Size(123, 30)
        Me.butClearMeasure.TabIndex = 47
        Me.butClearMeasure.TabStop = False
        Me.butClearMeasure.Text = "Clear Measure"
        Me.butClearMeasure.UseVisualStyleBackColor = True
        '
        'txtEDLRadius
        '
        Me.txtEDLRadius.Location = New System.Drawing.Point(78, 87)
        Me.txtEDLRadius.Name = "txtEDLRadius"
        Me.txtEDLRadius.Size = New System.Drawing.Size(55, 27)
        Me.txtEDLRadius.TabIndex = 95
        Me.txtEDLRadius.Text = "1.4"
        '
        'txtEDLStrength
        '
        Me.txtEDLStrength.Location = New System.Drawing.Point(80, 54)
        Me.txtEDLStrength.Name = "txtEDLStrength"
        Me.txtEDLStrength.Size = New System.Drawing.Size(53, 27)
        Me.txtEDLStrength.TabIndex = 93
        Me.txtEDLStrength.Text = "1.4"
        '
        'Label93
        '
        Me.Label93.AutoSize = True
        Me.Label93.Location = New System.Drawing.Point(6, 58)
        Me.Label93.Name = "Label93"
        Me.Label93.Size = New System.Drawing.Size(68, 20)
        Me.Label93.TabIndex = 94
        Me.Label93.Text = "Strength:"
        '
        'GroupBox9
        '
        Me.GroupBox9.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.GroupBox9.Controls.Add(Me.txtBrightness)
        Me.GroupBox9.Controls.Add(Me.Label19)
        Me.GroupBox9.Controls.Add(Me.NumericUpDown3)
        Me.GroupBox9.Controls.Add(Me.txtGamma)
        Me.GroupBox9.Controls.Add(Me.Label80)
        Me.GroupBox9.Controls.Add(Me.Label79)
        Me.GroupBox9.Controls.Add(Me.txtContrast)
        Me.GroupBox9.Controls.Add(Me.Label81)
        Me.GroupBox9.Location = New System.Drawing.Point(333, 210)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(251, 134)
        Me.GroupBox9.TabIndex = 100
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "RGB"
        '
        'txtBrightness
        '
        Me.txtBrightness.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtBrightness.Location = New System.Drawing.Point(69, 86)
        Me.txtBrightness.Name = "txtBrightness"
        Me.txtBrightness.Size = New System.Drawing.Size(42, 27)
        Me.txtBrightness.TabIndex = 50
        Me.txtBrightness.Text = "0"
        '
        'Label19
        '
        Me.Label19.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(114, 31)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(63, 20)
        Me.Label19.TabIndex = 33
        Me.Label19.Text = "Opacity:"
        '
        'NumericUpDown3
        '
        Me.NumericUpDown3.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.NumericUpDown3.Location = New System.Drawing.Point(184, 28)
        Me.NumericUpDown3.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown3.Name = "NumericUpDown3"
        Me.NumericUpDown3.Size = New System.Drawing.Size(55, 27)
        Me.NumericUpDown3.TabIndex = 34
        Me.NumericUpDown3.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'txtGamma
        '
        Me.txtGamma.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtGamma.Location = New System.Drawing.Point(69, 30)
        Me.txtGamma.Name = "txtGamma"
        Me.txtGamma.Size = New System.Drawing.Size(42, 27)
        Me.txtGamma.TabIndex = 48
        Me.txtGamma.Text = "1"
        '
        'Label80
        '
        Me.Label80.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label80.AutoSize = True
        Me.Label80.Location = New System.Drawing.Point(3, 33)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(64, 20)
        Me.Label80.TabIndex = 49
        Me.Label80.Text = "Gamma:"
        '
        'Label79
        '
        Me.Label79.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label79.AutoSize = True
        Me.Label79.Location = New System.Drawing.Point(6, 89)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(52, 20)
        Me.Label79.TabIndex = 51
        Me.Label79.Text = "Bright:"
        '
        'txtContrast
        '
        Me.txtContrast.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtContrast.Location = New System.Drawing.Point(187, 84)
        Me.txtContrast.Name = "txtContrast"
        Me.txtContrast.Size = New System.Drawing.Size(55, 27)
        Me.txtContrast.TabIndex = 52
        Me.txtContrast.Text = "0"
        '
        'Label81
        '
        Me.Label81.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label81.AutoSize = True
        Me.Label81.Location = New System.Drawing.Point(114, 88)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(67, 20)
        Me.Label81.TabIndex = 53
        Me.Label81.Text = "Contrast:"
        '
        'GroupBox8
        '
        Me.GroupBox8.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.GroupBox8.Controls.Add(Me.Label104)
        Me.GroupBox8.Controls.Add(Me.Label100)
        Me.GroupBox8.Controls.Add(Me.txtintContrast)
        Me.GroupBox8.Controls.Add(Me.Label101)
        Me.GroupBox8.Controls.Add(Me.txtIntBrightness)
        Me.GroupBox8.Controls.Add(Me.Label102)
        Me.GroupBox8.Controls.Add(Me.txtIntGamma)
        Me.GroupBox8.Controls.Add(Me.txtIntMax)
        Me.GroupBox8.Controls.Add(Me.Label99)
        Me.GroupBox8.Controls.Add(Me.txtIntMin)
        Me.GroupBox8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox8.Location = New System.Drawing.Point(29, 210)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(298, 134)
        Me.GroupBox8.TabIndex = 99
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Intensity"
        '
        'Label104
        '
        Me.Label104.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label104.AutoSize = True
        Me.Label104.Location = New System.Drawing.Point(170, 31)
        Me.Label104.Name = "Label104"
        Me.Label104.Size = New System.Drawing.Size(37, 20)
        Me.Label104.TabIndex = 62
        Me.Label104.Text = "Max"
        '
        'Label100
        '
        Me.Label100.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label100.AutoSize = True
        Me.Label100.Location = New System.Drawing.Point(162, 89)
        Me.Label100.Name = "Label100"
        Me.Label100.Size = New System.Drawing.Size(67, 20)
        Me.Label100.TabIndex = 61
        Me.Label100.Text = "Contrast:"
        '
        'txtintContrast
        '
        Me.txtintContrast.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtintContrast.Location = New System.Drawing.Point(235, 85)
        Me.txtintContrast.Name = "txtintContrast"
        Me.txtintContrast.Size = New System.Drawing.Size(45, 27)
        Me.txtintContrast.TabIndex = 60
        Me.txtintContrast.Text = "0"
        '
        'Label101
        '
        Me.Label101.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label101.AutoSize = True
        Me.Label101.Location = New System.Drawing.Point(22, 89)
        Me.Label101.Name = "Label101"
        Me.Label101.Size = New System.Drawing.Size(52, 20)
        Me.Label101.TabIndex = 59
        Me.Label101.Text = "Bright:"
        '
        'txtIntBrightness
        '
        Me.txtIntBrightness.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtIntBrightness.Location = New System.Drawing.Point(108, 86)
        Me.txtIntBrightness.Name = "txtIntBrightness"
        Me.txtIntBrightness.Size = New System.Drawing.Size(48, 27)
        Me.txtIntBrightness.TabIndex = 58
        Me.txtIntBrightness.Text = "0"
        '
        'Label102
        '
        Me.Label102.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label102.AutoSize = True
        Me.Label102.Location = New System.Drawing.Point(22, 60)
        Me.Label102.Name = "Label102"
        Me.Label102.Size = New System.Drawing.Size(64, 20)
        Me.Label102.TabIndex = 57
        Me.Label102.Text = "Gamma:"
        '
        'txtIntGamma
        '
        Me.txtIntGamma.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtIntGamma.Location = New System.Drawing.Point(109, 57)
        Me.txtIntGamma.Name = "txtIntGamma"
        Me.txtIntGamma.Size = New System.Drawing.Size(47, 27)
        Me.txtIntGamma.TabIndex = 56
        Me.txtIntGamma.Text = "1"
        '
        'txtIntMax
        '
        Me.txtIntMax.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtIntMax.Location = New System.Drawing.Point(225, 30)
        Me.txtIntMax.Name = "txtIntMax"
        Me.txtIntMax.Size = New System.Drawing.Size(55, 27)
        Me.txtIntMax.TabIndex = 42
        Me.txtIntMax.Text = "64000"
        '
        'Label99
        '
        Me.Label99.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label99.AutoSize = True
        Me.Label99.Location = New System.Drawing.Point(23, 32)
        Me.Label99.Name = "Label99"
        Me.Label99.Size = New System.Drawing.Size(34, 20)
        Me.Label99.TabIndex = 41
        Me.Label99.Text = "Min"
        '
        'txtIntMin
        '
        Me.txtIntMin.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtIntMin.Location = New System.Drawing.Point(109, 29)
        Me.txtIntMin.Name = "txtIntMin"
        Me.txtIntMin.Size = New System.Drawing.Size(47, 27)
        Me.txtIntMin.TabIndex = 40
        Me.txtIntMin.Text = "0"
        '
        'TabPage33
        '
        Me.TabPage33.Controls.Add(Me.txtZDefault)
        Me.TabPage33.Controls.Add(Me.txtPaste)
        Me.TabPage33.Controls.Add(Me.txtCameraPosition)
        Me.TabPage33.Controls.Add(Me.cboPointUnits)
        Me.TabPage33.Controls.Add(Me.Label15)
        Me.TabPage33.Controls.Add(Me.Label54)
        Me.TabPage33.Controls.Add(Me.txtCameraTarget)
        Me.TabPage33.Controls.Add(Me.Label34)
        Me.TabPage33.Controls.Add(Me.cboLengthUnit)
        Me.TabPage33.Controls.Add(Me.Button18)
        Me.TabPage33.Controls.Add(Me.Label16)
        Me.TabPage33.Controls.Add(Me.Label7)
        Me.TabPage33.Location = New System.Drawing.Point(4, 29)
        Me.TabPage33.Name = "TabPage33"
        Me.TabPage33.Size = New System.Drawing.Size(766, 369)
        Me.TabPage33.TabIndex = 4
        Me.TabPage33.Text = "Position - Units"
        Me.TabPage33.UseVisualStyleBackColor = True
        '
        'txtZDefault
        '
        Me.txtZDefault.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtZDefault.Location = New System.Drawing.Point(259, 241)
        Me.txtZDefault.Name = "txtZDefault"
        Me.txtZDefault.Size = New System.Drawing.Size(187, 27)
        Me.txtZDefault.TabIndex = 41
        Me.txtZDefault.Text = "2000"
        '
        'txtPaste
        '
        Me.txtPaste.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtPaste.Location = New System.Drawing.Point(454, 146)
        Me.txtPaste.Name = "txtPaste"
        Me.txtPaste.Size = New System.Drawing.Size(106, 27)
        Me.txtPaste.TabIndex = 90
        Me.txtPaste.Visible = False
        '
        'txtCameraPosition
        '
        Me.txtCameraPosition.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtCameraPosition.Location = New System.Drawing.Point(265, 79)
        Me.txtCameraPosition.Name = "txtCameraPosition"
        Me.txtCameraPosition.Size = New System.Drawing.Size(181, 27)
        Me.txtCameraPosition.TabIndex = 26
        '
        'cboPointUnits
        '
        Me.cboPointUnits.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.cboPointUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPointUnits.FormattingEnabled = True
        Me.cboPointUnits.Items.AddRange(New Object() {"ft", "m"})
        Me.cboPointUnits.Location = New System.Drawing.Point(263, 177)
        Me.cboPointUnits.Name = "cboPointUnits"
        Me.cboPointUnits.Size = New System.Drawing.Size(185, 28)
        Me.cboPointUnits.TabIndex = 44
        '
        'Label15
        '
        Me.Label15.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(180, 82)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(60, 20)
        Me.Label15.TabIndex = 27
        Me.Label15.Text = "Postion:"
        '
        'Label54
        '
        Me.Label54.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(180, 179)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(88, 20)
        Me.Label54.TabIndex = 43
        Me.Label54.Text = "Cloud Units:"
        '
        'txtCameraTarget
        '
        Me.txtCameraTarget.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtCameraTarget.Location = New System.Drawing.Point(265, 114)
        Me.txtCameraTarget.Name = "txtCameraTarget"
        Me.txtCameraTarget.Size = New System.Drawing.Size(181, 27)
        Me.txtCameraTarget.TabIndex = 28
        '
        'Label34
        '
        Me.Label34.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(180, 244)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(76, 20)
        Me.Label34.TabIndex = 42
        Me.Label34.Text = "Z-Default:"
        '
        'cboLengthUnit
        '
        Me.cboLengthUnit.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.cboLengthUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLengthUnit.FormattingEnabled = True
        Me.cboLengthUnit.Items.AddRange(New Object() {"ft", "m"})
        Me.cboLengthUnit.Location = New System.Drawing.Point(263, 146)
        Me.cboLengthUnit.Name = "cboLengthUnit"
        Me.cboLengthUnit.Size = New System.Drawing.Size(185, 28)
        Me.cboLengthUnit.TabIndex = 9
        '
        'Button18
        '
        Me.Button18.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Button18.Location = New System.Drawing.Point(452, 79)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(108, 61)
        Me.Button18.TabIndex = 89
        Me.Button18.Text = "Paste From Scene (1.5)"
        Me.Button18.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(180, 117)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(53, 20)
        Me.Label16.TabIndex = 29
        Me.Label16.Text = "Target:"
        '
        'Label7
        '
        Me.Label7.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(180, 149)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(98, 20)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Display Units:"
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.Panel4)
        Me.TabPage8.Location = New System.Drawing.Point(4, 29)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage8.Size = New System.Drawing.Size(766, 369)
        Me.TabPage8.TabIndex = 1
        Me.TabPage8.Text = "Annotations"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.linklabelImportAnno)
        Me.Panel4.Controls.Add(Me.butSaveAnnotations)
        Me.Panel4.Controls.Add(Me.Button19)
        Me.Panel4.Controls.Add(Me.DataGridView1)
        Me.Panel4.Controls.Add(Me.butEditAnno)
        Me.Panel4.Controls.Add(Me.butDeleteAnno)
        Me.Panel4.Controls.Add(Me.butAddAnno)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(3, 3)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(760, 363)
        Me.Panel4.TabIndex = 36
        '
        'linklabelImportAnno
        '
        Me.linklabelImportAnno.AutoSize = True
        Me.linklabelImportAnno.Location = New System.Drawing.Point(300, 20)
        Me.linklabelImportAnno.Name = "linklabelImportAnno"
        Me.linklabelImportAnno.Size = New System.Drawing.Size(146, 20)
        Me.linklabelImportAnno.TabIndex = 38
        Me.linklabelImportAnno.TabStop = True
        Me.linklabelImportAnno.Text = "Import Saved Anno..."
        '
        'butSaveAnnotations
        '
        Me.butSaveAnnotations.AutoSize = True
        Me.butSaveAnnotations.Image = CType(resources.GetObject("butSaveAnnotations.Image"), System.Drawing.Image)
        Me.butSaveAnnotations.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.butSaveAnnotations.Location = New System.Drawing.Point(189, 11)
        Me.butSaveAnnotations.Name = "butSaveAnnotations"
        Me.butSaveAnnotations.Size = New System.Drawing.Size(80, 38)
        Me.butSaveAnnotations.TabIndex = 37
        Me.butSaveAnnotations.Text = "Save"
        Me.butSaveAnnotations.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.butSaveAnnotations.UseVisualStyleBackColor = True
        '
        'Button19
        '
        Me.Button19.Location = New System.Drawing.Point(577, 17)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(61, 27)
        Me.Button19.TabIndex = 36
        Me.Button19.Text = "Button19"
        Me.Button19.UseVisualStyleBackColor = True
        Me.Button19.Visible = False
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.Location = New System.Drawing.Point(17, 55)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(721, 269)
        Me.DataGridView1.TabIndex = 32
        '
        'butEditAnno
        '
        Me.butEditAnno.AutoSize = True
        Me.butEditAnno.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.butEditAnno.Image = CType(resources.GetObject("butEditAnno.Image"), System.Drawing.Image)
        Me.butEditAnno.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.butEditAnno.Location = New System.Drawing.Point(61, 11)
        Me.butEditAnno.Name = "butEditAnno"
        Me.butEditAnno.Size = New System.Drawing.Size(38, 38)
        Me.butEditAnno.TabIndex = 35
        Me.butEditAnno.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.butEditAnno.UseVisualStyleBackColor = True
        '
        'butDeleteAnno
        '
        Me.butDeleteAnno.AutoSize = True
        Me.butDeleteAnno.Image = CType(resources.GetObject("butDeleteAnno.Image"), System.Drawing.Image)
        Me.butDeleteAnno.Location = New System.Drawing.Point(127, 11)
        Me.butDeleteAnno.Name = "butDeleteAnno"
        Me.butDeleteAnno.Size = New System.Drawing.Size(38, 38)
        Me.butDeleteAnno.TabIndex = 34
        Me.butDeleteAnno.UseVisualStyleBackColor = True
        '
        'butAddAnno
        '
        Me.butAddAnno.AutoSize = True
    End Sub

End Class
