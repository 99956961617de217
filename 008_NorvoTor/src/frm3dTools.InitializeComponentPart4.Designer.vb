Partial Class frm3dTools
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm3dTools))
        '
        'butAddAnno
        '
        Me.butAddAnno.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.butAddAnno.Image = CType(resources.GetObject("butAddAnno.Image"), System.Drawing.Image)
        Me.butAddAnno.Location = New System.Drawing.Point(17, 11)
        Me.butAddAnno.Name = "butAddAnno"
        Me.butAddAnno.Size = New System.Drawing.Size(38, 38)
        Me.butAddAnno.TabIndex = 33
        Me.butAddAnno.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.butAddAnno.UseVisualStyleBackColor = True
        '
        'TabPage11
        '
        Me.TabPage11.Controls.Add(Me.Panel8)
        Me.TabPage11.Location = New System.Drawing.Point(4, 29)
        Me.TabPage11.Name = "TabPage11"
        Me.TabPage11.Size = New System.Drawing.Size(766, 369)
        Me.TabPage11.TabIndex = 3
        Me.TabPage11.Text = "Add Pointclouds"
        Me.TabPage11.UseVisualStyleBackColor = True
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.chkAllGroups)
        Me.Panel8.Controls.Add(Me.Label103)
        Me.Panel8.Controls.Add(Me.cboGroup)
        Me.Panel8.Controls.Add(Me.lsvPointClouds)
        Me.Panel8.Controls.Add(Me.Label32)
        Me.Panel8.Controls.Add(Me.txtPointCloudList)
        Me.Panel8.Controls.Add(Me.Label33)
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel8.Location = New System.Drawing.Point(0, 0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(766, 369)
        Me.Panel8.TabIndex = 42
        '
        'chkAllGroups
        '
        Me.chkAllGroups.AutoSize = True
        Me.chkAllGroups.Checked = True
        Me.chkAllGroups.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAllGroups.Location = New System.Drawing.Point(418, 43)
        Me.chkAllGroups.Name = "chkAllGroups"
        Me.chkAllGroups.Size = New System.Drawing.Size(100, 24)
        Me.chkAllGroups.TabIndex = 67
        Me.chkAllGroups.Text = "All Groups"
        Me.chkAllGroups.UseVisualStyleBackColor = True
        '
        'Label103
        '
        Me.Label103.AutoSize = True
        Me.Label103.Location = New System.Drawing.Point(26, 16)
        Me.Label103.Name = "Label103"
        Me.Label103.Size = New System.Drawing.Size(53, 20)
        Me.Label103.TabIndex = 66
        Me.Label103.Text = "Group:"
        '
        'cboGroup
        '
        Me.cboGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGroup.Enabled = False
        Me.cboGroup.FormattingEnabled = True
        Me.cboGroup.Items.AddRange(New Object() {"gradient"})
        Me.cboGroup.Location = New System.Drawing.Point(30, 39)
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.Size = New System.Drawing.Size(369, 28)
        Me.cboGroup.TabIndex = 65
        '
        'lsvPointClouds
        '
        Me.lsvPointClouds.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lsvPointClouds.CheckBoxes = True
        Me.lsvPointClouds.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader17, Me.ColumnHeader18})
        Me.lsvPointClouds.FullRowSelect = True
        Me.lsvPointClouds.GridLines = True
        Me.lsvPointClouds.Location = New System.Drawing.Point(29, 93)
        Me.lsvPointClouds.Name = "lsvPointClouds"
        Me.lsvPointClouds.Size = New System.Drawing.Size(706, 222)
        Me.lsvPointClouds.TabIndex = 42
        Me.lsvPointClouds.UseCompatibleStateImageBehavior = False
        Me.lsvPointClouds.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader17
        '
        Me.ColumnHeader17.Text = "Folder"
        Me.ColumnHeader17.Width = 250
        '
        'ColumnHeader18
        '
        Me.ColumnHeader18.Text = "Name"
        Me.ColumnHeader18.Width = 150
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(26, 70)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(94, 20)
        Me.Label32.TabIndex = 38
        Me.Label32.Text = "Point Clouds:"
        '
        'txtPointCloudList
        '
        Me.txtPointCloudList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPointCloudList.Location = New System.Drawing.Point(29, 321)
        Me.txtPointCloudList.Name = "txtPointCloudList"
        Me.txtPointCloudList.ReadOnly = True
        Me.txtPointCloudList.Size = New System.Drawing.Size(706, 27)
        Me.txtPointCloudList.TabIndex = 40
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(26, 347)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(189, 20)
        Me.Label33.TabIndex = 41
        Me.Label33.Text = "Pointcloud List - Additional"
        '
        'TabPage9
        '
        Me.TabPage9.Controls.Add(Me.Label25)
        Me.TabPage9.Controls.Add(Me.cboClipMode)
        Me.TabPage9.Controls.Add(Me.Label83)
        Me.TabPage9.Controls.Add(Me.Label24)
        Me.TabPage9.Controls.Add(Me.Label23)
        Me.TabPage9.Controls.Add(Me.chkVolumeVisible)
        Me.TabPage9.Controls.Add(Me.Label22)
        Me.TabPage9.Controls.Add(Me.txtVolumeRotation)
        Me.TabPage9.Controls.Add(Me.Label21)
        Me.TabPage9.Controls.Add(Me.txtVolumeScale)
        Me.TabPage9.Controls.Add(Me.Label20)
        Me.TabPage9.Controls.Add(Me.txtVolumePosition)
        Me.TabPage9.Controls.Add(Me.chkVolume)
        Me.TabPage9.Location = New System.Drawing.Point(4, 29)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Size = New System.Drawing.Size(766, 369)
        Me.TabPage9.TabIndex = 2
        Me.TabPage9.Text = "Clipping Volume"
        Me.TabPage9.UseVisualStyleBackColor = True
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(437, 166)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(41, 20)
        Me.Label25.TabIndex = 37
        Me.Label25.Text = "X,Y,Z"
        '
        'cboClipMode
        '
        Me.cboClipMode.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.cboClipMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboClipMode.FormattingEnabled = True
        Me.cboClipMode.Items.AddRange(New Object() {"DISABLED", "CLIP_OUTSIDE", "HIGHLIGHT_INSIDE"})
        Me.cboClipMode.Location = New System.Drawing.Point(111, 260)
        Me.cboClipMode.Name = "cboClipMode"
        Me.cboClipMode.Size = New System.Drawing.Size(324, 28)
        Me.cboClipMode.TabIndex = 92
        '
        'Label83
        '
        Me.Label83.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label83.AutoSize = True
        Me.Label83.Location = New System.Drawing.Point(24, 263)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(81, 20)
        Me.Label83.TabIndex = 91
        Me.Label83.Text = "Clip Mode:"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(437, 126)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(41, 20)
        Me.Label24.TabIndex = 36
        Me.Label24.Text = "X,Y,Z"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(437, 83)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(41, 20)
        Me.Label23.TabIndex = 35
        Me.Label23.Text = "X,Y,Z"
        '
        'chkVolumeVisible
        '
        Me.chkVolumeVisible.AutoSize = True
        Me.chkVolumeVisible.Location = New System.Drawing.Point(107, 212)
        Me.chkVolumeVisible.Name = "chkVolumeVisible"
        Me.chkVolumeVisible.Size = New System.Drawing.Size(75, 24)
        Me.chkVolumeVisible.TabIndex = 34
        Me.chkVolumeVisible.Text = "Visible"
        Me.chkVolumeVisible.UseVisualStyleBackColor = True
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(35, 166)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(69, 20)
        Me.Label22.TabIndex = 33
        Me.Label22.Text = "Rotation:"
        '
        'txtVolumeRotation
        '
        Me.txtVolumeRotation.Location = New System.Drawing.Point(107, 163)
        Me.txtVolumeRotation.Name = "txtVolumeRotation"
        Me.txtVolumeRotation.Size = New System.Drawing.Size(324, 27)
        Me.txtVolumeRotation.TabIndex = 32
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(35, 126)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(47, 20)
        Me.Label21.TabIndex = 31
        Me.Label21.Text = "Scale:"
        '
        'txtVolumeScale
        '
        Me.txtVolumeScale.Location = New System.Drawing.Point(107, 123)
        Me.txtVolumeScale.Name = "txtVolumeScale"
        Me.txtVolumeScale.Size = New System.Drawing.Size(324, 27)
        Me.txtVolumeScale.TabIndex = 30
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(35, 83)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(60, 20)
        Me.Label20.TabIndex = 29
        Me.Label20.Text = "Postion:"
        '
        'txtVolumePosition
        '
        Me.txtVolumePosition.Location = New System.Drawing.Point(107, 80)
        Me.txtVolumePosition.Name = "txtVolumePosition"
        Me.txtVolumePosition.Size = New System.Drawing.Size(324, 27)
        Me.txtVolumePosition.TabIndex = 28
        '
        'chkVolume
        '
        Me.chkVolume.AutoSize = True
        Me.chkVolume.Location = New System.Drawing.Point(32, 35)
        Me.chkVolume.Name = "chkVolume"
        Me.chkVolume.Size = New System.Drawing.Size(186, 24)
        Me.chkVolume.TabIndex = 0
        Me.chkVolume.Text = "Clipping Volume Active"
        Me.chkVolume.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.butSaveXML)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(774, 48)
        Me.Panel2.TabIndex = 35
        '
        'butSaveXML
        '
        Me.butSaveXML.AutoSize = True
        Me.butSaveXML.Image = CType(resources.GetObject("butSaveXML.Image"), System.Drawing.Image)
        Me.butSaveXML.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.butSaveXML.Location = New System.Drawing.Point(12, 7)
        Me.butSaveXML.Name = "butSaveXML"
        Me.butSaveXML.Size = New System.Drawing.Size(135, 30)
        Me.butSaveXML.TabIndex = 25
        Me.butSaveXML.Text = "Save / Publish"
        Me.butSaveXML.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.butSaveXML.UseVisualStyleBackColor = True
        '
        'TabPage12
        '
        Me.TabPage12.Controls.Add(Me.panGrid)
        Me.TabPage12.Controls.Add(Me.panGridTools)
        Me.TabPage12.Location = New System.Drawing.Point(4, 29)
        Me.TabPage12.Name = "TabPage12"
        Me.TabPage12.Size = New System.Drawing.Size(774, 450)
        Me.TabPage12.TabIndex = 7
        Me.TabPage12.Text = "Database"
        Me.TabPage12.UseVisualStyleBackColor = True
        '
        'panGrid
        '
        Me.panGrid.Controls.Add(Me.DataGridView2)
        Me.panGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panGrid.Location = New System.Drawing.Point(0, 53)
        Me.panGrid.Name = "panGrid"
        Me.panGrid.Size = New System.Drawing.Size(774, 397)
        Me.panGrid.TabIndex = 2
        '
        'DataGridView2
        '
        Me.DataGridView2.AllowUserToAddRows = False
        Me.DataGridView2.AllowUserToDeleteRows = False
        Me.DataGridView2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView2.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView2.MultiSelect = False
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.ReadOnly = True
        Me.DataGridView2.RowTemplate.Height = 24
        Me.DataGridView2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView2.Size = New System.Drawing.Size(774, 397)
        Me.DataGridView2.TabIndex = 0
        '
        'panGridTools
        '
        Me.panGridTools.Controls.Add(Me.linkSaveCSV)
        Me.panGridTools.Controls.Add(Me.butMap)
        Me.panGridTools.Controls.Add(Me.linkStorageReport)
        Me.panGridTools.Controls.Add(Me.butRefreshDb)
        Me.panGridTools.Controls.Add(Me.butMakeActive)
        Me.panGridTools.Dock = System.Windows.Forms.DockStyle.Top
        Me.panGridTools.Location = New System.Drawing.Point(0, 0)
        Me.panGridTools.Name = "panGridTools"
        Me.panGridTools.Size = New System.Drawing.Size(774, 53)
        Me.panGridTools.TabIndex = 1
        '
        'linkSaveCSV
        '
        Me.linkSaveCSV.AutoSize = True
        Me.linkSaveCSV.Location = New System.Drawing.Point(214, 18)
        Me.linkSaveCSV.Name = "linkSaveCSV"
        Me.linkSaveCSV.Size = New System.Drawing.Size(119, 20)
        Me.linkSaveCSV.TabIndex = 11
        Me.linkSaveCSV.TabStop = True
        Me.linkSaveCSV.Text = "Export Database"
        '
        'butMap
        '
        Me.butMap.Location = New System.Drawing.Point(471, 10)
        Me.butMap.Name = "butMap"
        Me.butMap.Size = New System.Drawing.Size(77, 35)
        Me.butMap.TabIndex = 10
        Me.butMap.Text = "Map"
        Me.butMap.UseVisualStyleBackColor = True
        Me.butMap.Visible = False
        '
        'linkStorageReport
        '
        Me.linkStorageReport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.linkStorageReport.AutoSize = True
        Me.linkStorageReport.Location = New System.Drawing.Point(615, 18)
        Me.linkStorageReport.Name = "linkStorageReport"
        Me.linkStorageReport.Size = New System.Drawing.Size(110, 20)
        Me.linkStorageReport.TabIndex = 9
        Me.linkStorageReport.TabStop = True
        Me.linkStorageReport.Text = "Storage Report"
        Me.linkStorageReport.Visible = False
        '
        'butRefreshDb
        '
        Me.butRefreshDb.AutoSize = True
        Me.butRefreshDb.Image = CType(resources.GetObject("butRefreshDb.Image"), System.Drawing.Image)
        Me.butRefreshDb.Location = New System.Drawing.Point(8, 9)
        Me.butRefreshDb.Name = "butRefreshDb"
        Me.butRefreshDb.Size = New System.Drawing.Size(38, 38)
        Me.butRefreshDb.TabIndex = 8
        Me.butRefreshDb.UseVisualStyleBackColor = True
        '
        'butMakeActive
        '
        Me.butMakeActive.Location = New System.Drawing.Point(65, 9)
        Me.butMakeActive.Name = "butMakeActive"
        Me.butMakeActive.Size = New System.Drawing.Size(132, 36)
        Me.butMakeActive.TabIndex = 0
        Me.butMakeActive.Text = "Make Active"
        Me.butMakeActive.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox4)
        Me.TabPage2.Controls.Add(Me.butImportData)
        Me.TabPage2.Controls.Add(Me.butZipLAS)
        Me.TabPage2.Controls.Add(Me.GroupBox3)
        Me.TabPage2.Controls.Add(Me.cboProj4)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.cboLasFiles)
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Controls.Add(Me.LinkLabelDataFolder)
        Me.TabPage2.Controls.Add(Me.chkFolder)
        Me.TabPage2.Controls.Add(Me.Button1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 29)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(774, 450)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Publish"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.ListBox1)
        Me.GroupBox4.Location = New System.Drawing.Point(17, 115)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(583, 191)
        Me.GroupBox4.TabIndex = 63
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "LAS Info"
        '
        'ListBox1
        '
        Me.ListBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.ItemHeight = 20
        Me.ListBox1.Location = New System.Drawing.Point(15, 22)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(552, 124)
        Me.ListBox1.TabIndex = 2
        '
        'butImportData
        '
        Me.butImportData.Location = New System.Drawing.Point(345, 81)
        Me.butImportData.Name = "butImportData"
        Me.butImportData.Size = New System.Drawing.Size(102, 28)
        Me.butImportData.TabIndex = 62
        Me.butImportData.Text = "Import"
        Me.butImportData.UseVisualStyleBackColor = True
        '
        'butZipLAS
        '
        Me.butZipLAS.Location = New System.Drawing.Point(318, 23)
        Me.butZipLAS.Name = "butZipLAS"
        Me.butZipLAS.Size = New System.Drawing.Size(172, 32)
        Me.butZipLAS.TabIndex = 11
        Me.butZipLAS.Text = "Zip LAS Files (LAZ)"
        Me.butZipLAS.UseVisualStyleBackColor = True
        Me.butZipLAS.Visible = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.chkOverwritePnts)
        Me.GroupBox3.Controls.Add(Me.chkConvertLASFirst)
        Me.GroupBox3.Controls.Add(Me.chkUploadSource)
        Me.GroupBox3.Controls.Add(Me.chkOverwrite)
        Me.GroupBox3.Controls.Add(Me.chkConvertOnly)
        Me.GroupBox3.Location = New System.Drawing.Point(606, 114)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(175, 192)
        Me.GroupBox3.TabIndex = 10
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Options"
        '
        'chkOverwritePnts
        '
        Me.chkOverwritePnts.AutoSize = True
        Me.chkOverwritePnts.Checked = True
        Me.chkOverwritePnts.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOverwritePnts.Location = New System.Drawing.Point(18, 89)
        Me.chkOverwritePnts.Name = "chkOverwritePnts"
        Me.chkOverwritePnts.Size = New System.Drawing.Size(126, 24)
        Me.chkOverwritePnts.TabIndex = 15
        Me.chkOverwritePnts.Text = "Overwrite Pnts"
        Me.chkOverwritePnts.UseVisualStyleBackColor = True
        '
        'chkConvertLASFirst
        '
        Me.chkConvertLASFirst.AutoSize = True
        Me.chkConvertLASFirst.Checked = True
        Me.chkConvertLASFirst.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkConvertLASFirst.Enabled = False
        Me.chkConvertLASFirst.Location = New System.Drawing.Point(18, 26)
        Me.chkConvertLASFirst.Name = "chkConvertLASFirst"
        Me.chkConvertLASFirst.Size = New System.Drawing.Size(142, 24)
        Me.chkConvertLASFirst.TabIndex = 14
        Me.chkConvertLASFirst.Text = "Convert LAS First"
        Me.chkConvertLASFirst.UseVisualStyleBackColor = True
        '
        'chkUploadSource
        '
        Me.chkUploadSource.AutoSize = True
        Me.chkUploadSource.Location = New System.Drawing.Point(18, 126)
        Me.chkUploadSource.Name = "chkUploadSource"
        Me.chkUploadSource.Size = New System.Drawing.Size(162, 24)
        Me.chkUploadSource.TabIndex = 13
        Me.chkUploadSource.Text = "Upload Source Files"
        Me.chkUploadSource.UseVisualStyleBackColor = True
        '
        'chkOverwrite
        '
        Me.chkOverwrite.AutoSize = True
        Me.chkOverwrite.Checked = True
        Me.chkOverwrite.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOverwrite.Enabled = False
        Me.chkOverwrite.Location = New System.Drawing.Point(95, 98)
        Me.chkOverwrite.Name = "chkOverwrite"
        Me.chkOverwrite.Size = New System.Drawing.Size(95, 24)
        Me.chkOverwrite.TabIndex = 6
        Me.chkOverwrite.Text = "Overwrite"
        Me.chkOverwrite.UseVisualStyleBackColor = True
        Me.chkOverwrite.Visible = False
        '
        'chkConvertOnly
        '
        Me.chkConvertOnly.AutoSize = True
        Me.chkConvertOnly.Enabled = False
        Me.chkConvertOnly.Location = New System.Drawing.Point(44, 53)
        Me.chkConvertOnly.Name = "chkConvertOnly"
        Me.chkConvertOnly.Size = New System.Drawing.Size(145, 24)
        Me.chkConvertOnly.TabIndex = 12
        Me.chkConvertOnly.Text = "Convert LAS Only"
        Me.chkConvertOnly.UseVisualStyleBackColor = True
        '
        'cboProj4
        '
        Me.cboProj4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboProj4.FormattingEnabled = True
        Me.cboProj4.Location = New System.Drawing.Point(32, 340)
        Me.cboProj4.Name = "cboProj4"
        Me.cboProj4.Size = New System.Drawing.Size(746, 28)
        Me.cboProj4.TabIndex = 8
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(29, 322)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(236, 20)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Projection - Set using PROJ4 string"
        '
        'cboLasFiles
        '
        Me.cboLasFiles.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLasFiles.FormattingEnabled = True
        Me.cboLasFiles.Location = New System.Drawing.Point(32, 85)
        Me.cboLasFiles.Name = "cboLasFiles"
        Me.cboLasFiles.Size = New System.Drawing.Size(291, 28)
        Me.cboLasFiles.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(29, 66)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(67, 20)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "LAS Files"
        '
        'LinkLabelDataFolder
        '
        Me.LinkLabelDataFolder.AutoSize = True
        Me.LinkLabelDataFolder.Location = New System.Drawing.Point(462, 88)
        Me.LinkLabelDataFolder.Name = "LinkLabelDataFolder"
        Me.LinkLabelDataFolder.Size = New System.Drawing.Size(132, 20)
        Me.LinkLabelDataFolder.TabIndex = 60
        Me.LinkLabelDataFolder.TabStop = True
        Me.LinkLabelDataFolder.Text = "Open DATA Folder"
        '
        'chkFolder
        '
        Me.chkFolder.AutoSize = True
        Me.chkFolder.Location = New System.Drawing.Point(218, 62)
        Me.chkFolder.Name = "chkFolder"
        Me.chkFolder.Size = New System.Drawing.Size(105, 24)
        Me.chkFolder.TabIndex = 9
        Me.chkFolder.Text = "List Folders"
        Me.chkFolder.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.Location = New System.Drawing.Point(32, 17)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(150, 38)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "Publish"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.TabControl3)
        Me.TabPage5.Location = New System.Drawing.Point(4, 29)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(774, 450)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Tools"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'TabControl3
        '
        Me.TabControl3.Controls.Add(Me.TabPage32)
        Me.TabControl3.Controls.Add(Me.TabPage23)
        Me.TabControl3.Controls.Add(Me.TabPage15)
        Me.TabControl3.Controls.Add(Me.TabPage16)
        Me.TabControl3.Controls.Add(Me.TabPage17)
        Me.TabControl3.Controls.Add(Me.TabPage19)
        Me.TabControl3.Controls.Add(Me.TabPage14)
        Me.TabControl3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl3.Location = New System.Drawing.Point(0, 0)
        Me.TabControl3.Name = "TabControl3"
        Me.TabControl3.SelectedIndex = 0
        Me.TabControl3.Size = New System.Drawing.Size(774, 450)
        Me.TabControl3.TabIndex = 6
        '
        'TabPage32
        '
        Me.TabPage32.Controls.Add(Me.Panel14)
        Me.TabPage32.Controls.Add(Me.pan360)
        Me.TabPage32.Location = New System.Drawing.Point(4, 29)
        Me.TabPage32.Name = "TabPage32"
        Me.TabPage32.Size = New System.Drawing.Size(766, 417)
        Me.TabPage32.TabIndex = 6
        Me.TabPage32.Text = "360 Image"
        Me.TabPage32.UseVisualStyleBackColor = True
        '
        'Panel14
        '
        Me.Panel14.AllowDrop = True
        Me.Panel14.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel14.BackColor = System.Drawing.Color.PaleTurquoise
        Me.Panel14.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel14.Controls.Add(Me.Label95)
        Me.Panel14.Location = New System.Drawing.Point(518, 443)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(221, 89)
        Me.Panel14.TabIndex = 48
        Me.Panel14.Visible = False
        '
        'Label95
        '
        Me.Label95.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label95.AutoSize = True
        Me.Label95.Location = New System.Drawing.Point(52, 34)
        Me.Label95.Name = "Label95"
        Me.Label95.Size = New System.Drawing.Size(117, 20)
        Me.Label95.TabIndex = 0
        Me.Label95.Text = "Drop 360 Image"
        Me.Label95.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pan360
        '
        Me.pan360.Controls.Add(Me.Label96)
        Me.pan360.Controls.Add(Me.butOpenGSViewer)
        Me.pan360.Controls.Add(Me.linkOpen360Folder)
        Me.pan360.Controls.Add(Me.butRename360Images)
        Me.pan360.Controls.Add(Me.butLSVJpgRefresh)
        Me.pan360.Controls.Add(Me.lsvJPGImages)
        Me.pan360.Controls.Add(Me.Label94)
        Me.pan360.Controls.Add(Me.txt360ImagePath)
        Me.pan360.Controls.Add(Me.but360Pth)
        Me.pan360.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pan360.Location = New System.Drawing.Point(0, 0)
        Me.pan360.Name = "pan360"
        Me.pan360.Size = New System.Drawing.Size(766, 417)
        Me.pan360.TabIndex = 53
        '
        'Label96
        '
        Me.Label96.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label96.AutoSize = True
        Me.Label96.Location = New System.Drawing.Point(13, 390)
        Me.Label96.Name = "Label96"
        Me.Label96.Size = New System.Drawing.Size(187, 20)
        Me.Label96.TabIndex = 52
        Me.Label96.Text = "Double Click to View Items"
        '
        'butOpenGSViewer
        '
        Me.butOpenGSViewer.Location = New System.Drawing.Point(321, 63)
        Me.butOpenGSViewer.Name = "butOpenGSViewer"
        Me.butOpenGSViewer.Size = New System.Drawing.Size(141, 40)
        Me.butOpenGSViewer.TabIndex = 51
        Me.butOpenGSViewer.Text = "Open GSViewer"
        Me.butOpenGSViewer.UseVisualStyleBackColor = True
        '
        'linkOpen360Folder
        '
        Me.linkOpen360Folder.AutoSize = True
        Me.linkOpen360Folder.Location = New System.Drawing.Point(117, 7)
        Me.linkOpen360Folder.Name = "linkOpen360Folder"
        Me.linkOpen360Folder.Size = New System.Drawing.Size(91, 20)
        Me.linkOpen360Folder.TabIndex = 50
        Me.linkOpen360Folder.TabStop = True
        Me.linkOpen360Folder.Text = "Open Folder"
        '
        'butRename360Images
        '
        Me.butRename360Images.Location = New System.Drawing.Point(102, 63)
        Me.butRename360Images.Name = "butRename360Images"
        Me.butRename360Images.Size = New System.Drawing.Size(141, 40)
        Me.butRename360Images.TabIndex = 49
        Me.butRename360Images.Text = "Rename (360.jpg)"
        Me.butRename360Images.UseVisualStyleBackColor = True
        '
        'butLSVJpgRefresh
        '
        Me.butLSVJpgRefresh.Location = New System.Drawing.Point(17, 63)
        Me.butLSVJpgRefresh.Name = "butLSVJpgRefresh"
        Me.butLSVJpgRefresh.Size = New System.Drawing.Size(79, 40)
        Me.butLSVJpgRefresh.TabIndex = 4
        Me.butLSVJpgRefresh.Text = "Refresh"
        Me.butLSVJpgRefresh.UseVisualStyleBackColor = True
        '
        'lsvJPGImages
        '
        Me.lsvJPGImages.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lsvJPGImages.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader23, Me.ColumnHeader24, Me.ColumnHeader25})
        Me.lsvJPGImages.FullRowSelect = True
        Me.lsvJPGImages.GridLines = True
        Me.lsvJPGImages.Location = New System.Drawing.Point(17, 109)
        Me.lsvJPGImages.Name = "lsvJPGImages"
        Me.lsvJPGImages.Size = New System.Drawing.Size(724, 278)
        Me.lsvJPGImages.TabIndex = 3
        Me.lsvJPGImages.UseCompatibleStateImageBehavior = False
        Me.lsvJPGImages.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader23
        '
        Me.ColumnHeader23.Text = "Name"
        Me.ColumnHeader23.Width = 200
        '
        'ColumnHeader24
        '
        Me.ColumnHeader24.Text = "Is360"
        Me.ColumnHeader24.Width = 100
        '
        'ColumnHeader25
        '
        Me.ColumnHeader25.Text = "Type"
        '
        'Label94
        '
        Me.Label94.AutoSize = True
        Me.Label94.Location = New System.Drawing.Point(13, 7)
        Me.Label94.Name = "Label94"
        Me.Label94.Size = New System.Drawing.Size(83, 20)
        Me.Label94.TabIndex = 2
        Me.Label94.Text = "Image Path"
        '
        'txt360ImagePath
        '
        Me.txt360ImagePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt360ImagePath.Location = New System.Drawing.Point(17, 30)
        Me.txt360ImagePath.Name = "txt360ImagePath"
        Me.txt360ImagePath.Size = New System.Drawing.Size(678, 27)
        Me.txt360ImagePath.TabIndex = 1
        '
        'but360Pth
        '
        Me.but360Pth.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.but360Pth.Location = New System.Drawing.Point(701, 30)
        Me.but360Pth.Name = "but360Pth"
        Me.but360Pth.Size = New System.Drawing.Size(40, 27)
        Me.but360Pth.TabIndex = 0
        Me.but360Pth.Text = "..."
        Me.but360Pth.UseVisualStyleBackColor = True
        '
        'TabPage23
        '
        Me.TabPage23.Controls.Add(Me.butUpdateParametersLink)
        Me.TabPage23.Controls.Add(Me.linkPasteTarget)
        Me.TabPage23.Controls.Add(Me.linkPastePosition)
        Me.TabPage23.Controls.Add(Me.Label61)
        Me.TabPage23.Controls.Add(Me.butToDoc)
        Me.TabPage23.Controls.Add(Me.butPaste)
        Me.TabPage23.Controls.Add(Me.LinkCopy2)
        Me.TabPage23.Controls.Add(Me.txtURLParameters)
        Me.TabPage23.Controls.Add(Me.Label60)
        Me.TabPage23.Controls.Add(Me.Label58)
        Me.TabPage23.Controls.Add(Me.txtCamTarget)
        Me.TabPage23.Controls.Add(Me.Label59)
        Me.TabPage23.Controls.Add(Me.txtCamPosition)
        Me.TabPage23.Controls.Add(Me.txtPasteCamera)
        Me.TabPage23.Controls.Add(Me.Label57)
        Me.TabPage23.Location = New System.Drawing.Point(4, 29)
        Me.TabPage23.Name = "TabPage23"
        Me.TabPage23.Size = New System.Drawing.Size(766, 417)
        Me.TabPage23.TabIndex = 5
        Me.TabPage23.Text = "Camera Position / Target"
        Me.TabPage23.UseVisualStyleBackColor = True
        '
        'butUpdateParametersLink
        '
        Me.butUpdateParametersLink.Location = New System.Drawing.Point(72, 271)
        Me.butUpdateParametersLink.Name = "butUpdateParametersLink"
        Me.butUpdateParametersLink.Size = New System.Drawing.Size(239, 34)
        Me.butUpdateParametersLink.TabIndex = 73
        Me.butUpdateParametersLink.Text = "Update Parameters Link"
        Me.butUpdateParametersLink.UseVisualStyleBackColor = True
        '
        'linkPasteTarget
        '
        Me.linkPasteTarget.AutoSize = True
        Me.linkPasteTarget.Location = New System.Drawing.Point(317, 241)
        Me.linkPasteTarget.Name = "linkPasteTarget"
        Me.linkPasteTarget.Size = New System.Drawing.Size(76, 20)
        Me.linkPasteTarget.TabIndex = 72
        Me.linkPasteTarget.TabStop = True
        Me.linkPasteTarget.Text = "Paste (1.6)"
        '
        'linkPastePosition
        '
        Me.linkPastePosition.AutoSize = True
        Me.linkPastePosition.Location = New System.Drawing.Point(317, 206)
        Me.linkPastePosition.Name = "linkPastePosition"
        Me.linkPastePosition.Size = New System.Drawing.Size(76, 20)
        Me.linkPastePosition.TabIndex = 71
        Me.linkPastePosition.TabStop = True
        Me.linkPastePosition.Text = "Paste (1.6)"
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Location = New System.Drawing.Point(18, 360)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(387, 40)
        Me.Label61.TabIndex = 70
        Me.Label61.Text = "Note: document must have default camera and target set" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "for URL to work properly."
        '
        'butToDoc
        '
        Me.butToDoc.Location = New System.Drawing.Point(399, 203)
        Me.butToDoc.Name = "butToDoc"
        Me.butToDoc.Size = New System.Drawing.Size(139, 62)
        Me.butToDoc.TabIndex = 69
        Me.butToDoc.Text = "To Document"
        Me.butToDoc.UseVisualStyleBackColor = True
        '
        'butPaste
        '
        Me.butPaste.Location = New System.Drawing.Point(318, 37)
        Me.butPaste.Name = "butPaste"
        Me.butPaste.Size = New System.Drawing.Size(134, 28)
        Me.butPaste.TabIndex = 68
        Me.butPaste.Text = "Paste (1.5)"
        Me.butPaste.UseVisualStyleBackColor = True
        '
        'LinkCopy2
        '
        Me.LinkCopy2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinkCopy2.AutoSize = True
        Me.LinkCopy2.Location = New System.Drawing.Point(614, 360)
        Me.LinkCopy2.Name = "LinkCopy2"
        Me.LinkCopy2.Size = New System.Drawing.Size(131, 20)
        Me.LinkCopy2.TabIndex = 67
        Me.LinkCopy2.TabStop = True
        Me.LinkCopy2.Text = "Copy to Clipboard"
        '
        'txtURLParameters
        '
        Me.txtURLParameters.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtURLParameters.Location = New System.Drawing.Point(20, 330)
        Me.txtURLParameters.Name = "txtURLParameters"
        Me.txtURLParameters.ReadOnly = True
        Me.txtURLParameters.Size = New System.Drawing.Size(725, 27)
        Me.txtURLParameters.TabIndex = 66
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Location = New System.Drawing.Point(18, 308)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(310, 20)
        Me.Label60.TabIndex = 65
        Me.Label60.Text = "DalneRex GO 3D Viewer Link  with Parameters "
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(16, 241)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(53, 20)
        Me.Label58.TabIndex = 33
        Me.Label58.Text = "Target:"
        '
        'txtCamTarget
        '
        Me.txtCamTarget.Location = New System.Drawing.Point(72, 238)
        Me.txtCamTarget.Name = "txtCamTarget"
        Me.txtCamTarget.ReadOnly = True
        Me.txtCamTarget.Size = New System.Drawing.Size(239, 27)
        Me.txtCamTarget.TabIndex = 32
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Location = New System.Drawing.Point(16, 206)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(60, 20)
        Me.Label59.TabIndex = 31
        Me.Label59.Text = "Postion:"
        '
        'txtCamPosition
        '
        Me.txtCamPosition.Location = New System.Drawing.Point(72, 203)
        Me.txtCamPosition.Name = "txtCamPosition"
        Me.txtCamPosition.ReadOnly = True
        Me.txtCamPosition.Size = New System.Drawing.Size(239, 27)
        Me.txtCamPosition.TabIndex = 30
        '
        'txtPasteCamera
        '
        Me.txtPasteCamera.Location = New System.Drawing.Point(20, 37)
        Me.txtPasteCamera.Multiline = True
        Me.txtPasteCamera.Name = "txtPasteCamera"
        Me.txtPasteCamera.ReadOnly = True
        Me.txtPasteCamera.Size = New System.Drawing.Size(292, 150)
        Me.txtPasteCamera.TabIndex = 0
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(16, 14)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(356, 20)
        Me.Label57.TabIndex = 1
        Me.Label57.Text = "Paste Camera Position and Target from Viewer Scene"
        '
        'TabPage15
        '
        Me.TabPage15.Controls.Add(Me.GroupBox1)
        Me.TabPage15.Location = New System.Drawing.Point(4, 29)
        Me.TabPage15.Name = "TabPage15"
        Me.TabPage15.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage15.Size = New System.Drawing.Size(766, 417)
        Me.TabPage15.TabIndex = 1
        Me.TabPage15.Text = "Delete Cloud Folder"
        Me.TabPage15.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cboDeleteOption)
        Me.GroupBox1.Controls.Add(Me.txtDeleteFolder)
        Me.GroupBox1.Controls.Add(Me.butDeleteFromCloud)
        Me.GroupBox1.Location = New System.Drawing.Point(19, 22)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(688, 179)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Delete Cloud Folder - Point Cloud"
        '
        'cboDeleteOption
        '
        Me.cboDeleteOption.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDeleteOption.FormattingEnabled = True
        Me.cboDeleteOption.Items.AddRange(New Object() {"Entire Cloud Folder", "Point Cloud Only"})
        Me.cboDeleteOption.Location = New System.Drawing.Point(189, 80)
        Me.cboDeleteOption.Name = "cboDeleteOption"
        Me.cboDeleteOption.Size = New System.Drawing.Size(239, 28)
        Me.cboDeleteOption.TabIndex = 2
        '
        'txtDeleteFolder
        '
        Me.txtDeleteFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDeleteFolder.Location = New System.Drawing.Point(19, 32)
        Me.txtDeleteFolder.Name = "txtDeleteFolder"
        Me.txtDeleteFolder.ReadOnly = True
        Me.txtDeleteFolder.Size = New System.Drawing.Size(646, 27)
        Me.txtDeleteFolder.TabIndex = 1
        '
        'butDeleteFromCloud
        '
        Me.butDeleteFromCloud.Location = New System.Drawing.Point(19, 75)
        Me.butDeleteFromCloud.Name = "butDeleteFromCloud"
        Me.butDeleteFromCloud.Size = New System.Drawing.Size(147, 31)
        Me.butDeleteFromCloud.TabIndex = 0
        Me.butDeleteFromCloud.Text = "Add to jobs..."
        Me.butDeleteFromCloud.UseVisualStyleBackColor = True
        '
        'TabPage16
        '
        Me.TabPage16.Controls.Add(Me.butSave)
        Me.TabPage16.Controls.Add(Me.butGet)
        Me.TabPage16.Controls.Add(Me.Button9)
        Me.TabPage16.Controls.Add(Me.Button5)
        Me.TabPage16.Controls.Add(Me.Button6)
        Me.TabPage16.Controls.Add(Me.Button7)
        Me.TabPage16.Controls.Add(Me.txtProj4)
        Me.TabPage16.Location = New System.Drawing.Point(4, 29)
        Me.TabPage16.Name = "TabPage16"
        Me.TabPage16.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage16.Size = New System.Drawing.Size(766, 417)
        Me.TabPage16.TabIndex = 2
        Me.TabPage16.Text = "Proj4 Defaults"
        Me.TabPage16.UseVisualStyleBackColor = True
        '
        'butSave
        '
        Me.butSave.Location = New System.Drawing.Point(113, 16)
        Me.butSave.Name = "butSave"
        Me.butSave.Size = New System.Drawing.Size(82, 35)
        Me.butSave.TabIndex = 9
        Me.butSave.Text = "Save"
        Me.butSave.UseVisualStyleBackColor = True
        '
        'butGet
        '
        Me.butGet.Location = New System.Drawing.Point(25, 16)
        Me.butGet.Name = "butGet"
        Me.butGet.Size = New System.Drawing.Size(82, 35)
        Me.butGet.TabIndex = 8
        Me.butGet.Text = "Get"
        Me.butGet.UseVisualStyleBackColor = True
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(507, 126)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(194, 82)
        Me.Button9.TabIndex = 6
        Me.Button9.Text = "Button9"
        Me.Button9.UseVisualStyleBackColor = True
        Me.Button9.Visible = False
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(373, 55)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(111, 50)
        Me.Button5.TabIndex = 3
        Me.Button5.Text = "Button5"
        Me.Button5.UseVisualStyleBackColor = True
        Me.Button5.Visible = False
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(541, 6)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(141, 54)
        Me.Button6.TabIndex = 4
        Me.Button6.Text = "colorize"
        Me.Button6.UseVisualStyleBackColor = True
        Me.Button6.Visible = False
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(532, 66)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(141, 54)
        Me.Button7.TabIndex = 5
        Me.Button7.Text = "Offset"
        Me.Button7.UseVisualStyleBackColor = True
        Me.Button7.Visible = False
        '
        'txtProj4
        '
        Me.txtProj4.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtProj4.Location = New System.Drawing.Point(25, 57)
        Me.txtProj4.Multiline = True
        Me.txtProj4.Name = "txtProj4"
        Me.txtProj4.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtProj4.Size = New System.Drawing.Size(714, 481)
        Me.txtProj4.TabIndex = 7
        Me.txtProj4.WordWrap = False
        '
        'TabPage17
        '
        Me.TabPage17.Controls.Add(Me.txtLocScanFile)
        Me.TabPage17.Controls.Add(Me.DataGridView3)
        Me.TabPage17.Controls.Add(Me.Label50)
        Me.TabPage17.Controls.Add(Me.txtScannerHt)
        Me.TabPage17.Controls.Add(Me.butSaveCSV)
        Me.TabPage17.Controls.Add(Me.butOpenCSV)
        Me.TabPage17.Controls.Add(Me.cboLocProj4)
        Me.TabPage17.Controls.Add(Me.Label17)
        Me.TabPage17.Location = New System.Drawing.Point(4, 29)
        Me.TabPage17.Name = "TabPage17"
        Me.TabPage17.Size = New System.Drawing.Size(766, 417)
        Me.TabPage17.TabIndex = 3
        Me.TabPage17.Text = "Scan Locations"
        Me.TabPage17.UseVisualStyleBackColor = True
        '
        'txtLocScanFile
        '
        Me.txtLocScanFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLocScanFile.Location = New System.Drawing.Point(14, 113)
        Me.txtLocScanFile.Name = "txtLocScanFile"
        Me.txtLocScanFile.ReadOnly = True
        Me.txtLocScanFile.Size = New System.Drawing.Size(738, 27)
        Me.txtLocScanFile.TabIndex = 16
        '
        'DataGridView3
        '
        Me.DataGridView3.AllowUserToAddRows = False
        Me.DataGridView3.AllowUserToDeleteRows = False
        Me.DataGridView3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView3.Location = New System.Drawing.Point(14, 142)
        Me.DataGridView3.MultiSelect = False
        Me.DataGridView3.Name = "DataGridView3"
        Me.DataGridView3.ReadOnly = True
        Me.DataGridView3.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView3.Size = New System.Drawing.Size(738, 1438)
        Me.DataGridView3.TabIndex = 15
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(361, 80)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(54, 20)
        Me.Label50.TabIndex = 14
        Me.Label50.Text = "Height"
        '
        'txtScannerHt
        '
        Me.txtScannerHt.Location = New System.Drawing.Point(410, 77)
        Me.txtScannerHt.Name = "txtScannerHt"
        Me.txtScannerHt.Size = New System.Drawing.Size(108, 27)
        Me.txtScannerHt.TabIndex = 13
        Me.txtScannerHt.Text = "5"
        '
        'butSaveCSV
        '
        Me.butSaveCSV.Location = New System.Drawing.Point(181, 69)
        Me.butSaveCSV.Name = "butSaveCSV"
        Me.butSaveCSV.Size = New System.Drawing.Size(161, 37)
        Me.butSaveCSV.TabIndex = 12
        Me.butSaveCSV.Text = "Save TAB (*_1.txt)"
        Me.butSaveCSV.UseVisualStyleBackColor = True
        '
        'butOpenCSV
        '
        Me.butOpenCSV.Location = New System.Drawing.Point(14, 69)
        Me.butOpenCSV.Name = "butOpenCSV"
        Me.butOpenCSV.Size = New System.Drawing.Size(161, 37)
        Me.butOpenCSV.TabIndex = 11
        Me.butOpenCSV.Text = "Open CSV"
        Me.butOpenCSV.UseVisualStyleBackColor = True
        '
        'cboLocProj4
        '
        Me.cboLocProj4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboLocProj4.FormattingEnabled = True
        Me.cboLocProj4.Location = New System.Drawing.Point(14, 40)
        Me.cboLocProj4.Name = "cboLocProj4"
        Me.cboLocProj4.Size = New System.Drawing.Size(738, 28)
        Me.cboLocProj4.TabIndex = 10
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(11, 22)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(236, 20)
        Me.Label17.TabIndex = 9
        Me.Label17.Text = "Projection - Set using PROJ4 string"
        '
        'TabPage19
        '
        Me.TabPage19.Controls.Add(Me.Panel6)
        Me.TabPage19.Location = New System.Drawing.Point(4, 29)
        Me.TabPage19.Name = "TabPage19"
        Me.TabPage19.Size = New System.Drawing.Size(766, 417)
        Me.TabPage19.TabIndex = 4
        Me.TabPage19.Text = "Publish Points"
        Me.TabPage19.UseVisualStyleBackColor = True
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.butAddtoJobs)
        Me.Panel6.Controls.Add(Me.Button2)
        Me.Panel6.Controls.Add(Me.txtGo3DURL)
        Me.Panel6.Controls.Add(Me.Label36)
        Me.Panel6.Controls.Add(Me.chkPublishData)
        Me.Panel6.Controls.Add(Me.Label35)
        Me.Panel6.Controls.Add(Me.Button4)
        Me.Panel6.Controls.Add(Me.chkMakeHTML)
        Me.Panel6.Controls.Add(Me.chkPublishHTML)
        Me.Panel6.Controls.Add(Me.Button3)
        Me.Panel6.Controls.Add(Me.chkPublishPointCloud)
        Me.Panel6.Controls.Add(Me.Label18)
        Me.Panel6.Controls.Add(Me.CheckedListBox1)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel6.Location = New System.Drawing.Point(0, 0)
    End Sub

End Class
