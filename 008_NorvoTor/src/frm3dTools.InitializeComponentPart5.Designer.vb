Partial Class frm3dTools
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm3dTools))
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(766, 417)
        Me.Panel6.TabIndex = 6
        Me.butAddtoJobs.AutoSize = True
        Me.butAddtoJobs.Image = CType(resources.GetObject("butAddtoJobs.Image"), System.Drawing.Image)
        Me.butAddtoJobs.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.butAddtoJobs.Location = New System.Drawing.Point(8, 11)
        Me.butAddtoJobs.Name = "butAddtoJobs"
        Me.butAddtoJobs.Size = New System.Drawing.Size(117, 30)
        Me.butAddtoJobs.TabIndex = 58
        Me.butAddtoJobs.Text = "Add to jobs..."
        Me.butAddtoJobs.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.butAddtoJobs.UseVisualStyleBackColor = True
        Me.Button2.AutoSize = True
        Me.Button2.Image = CType(resources.GetObject("Button2.Image"), System.Drawing.Image)
        Me.Button2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button2.Location = New System.Drawing.Point(150, 62)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(117, 30)
        Me.Button2.TabIndex = 26
        Me.Button2.Text = "Publish "
        Me.Button2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Visible = False
        Me.txtGo3DURL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGo3DURL.Location = New System.Drawing.Point(8, 248)
        Me.txtGo3DURL.Name = "txtGo3DURL"
        Me.txtGo3DURL.ReadOnly = True
        Me.txtGo3DURL.Size = New System.Drawing.Size(716, 27)
        Me.txtGo3DURL.TabIndex = 55
        Me.txtGo3DURL.Visible = False
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(5, 181)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(193, 20)
        Me.Label36.TabIndex = 57
        Me.Label36.Text = "DalneRex GO 3D Viewer Link"
        Me.Label36.Visible = False
        Me.chkPublishData.AutoSize = True
        Me.chkPublishData.Checked = True
        Me.chkPublishData.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPublishData.Enabled = False
        Me.chkPublishData.Location = New System.Drawing.Point(8, 277)
        Me.chkPublishData.Name = "chkPublishData"
        Me.chkPublishData.Size = New System.Drawing.Size(114, 24)
        Me.chkPublishData.TabIndex = 54
        Me.chkPublishData.Text = "Publish Data"
        Me.chkPublishData.UseVisualStyleBackColor = True
        Me.chkPublishData.Visible = False
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(5, 229)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(244, 20)
        Me.Label35.TabIndex = 56
        Me.Label35.Text = "DalneRex GO PLUS - Web 3D Viewer"
        Me.Label35.Visible = False
        Me.Button4.Location = New System.Drawing.Point(340, 57)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(68, 31)
        Me.Button4.TabIndex = 35
        Me.Button4.Text = "Button4"
        Me.Button4.UseVisualStyleBackColor = True
        Me.Button4.Visible = False
        Me.chkMakeHTML.AutoSize = True
        Me.chkMakeHTML.Location = New System.Drawing.Point(8, 116)
        Me.chkMakeHTML.Name = "chkMakeHTML"
        Me.chkMakeHTML.Size = New System.Drawing.Size(343, 24)
        Me.chkMakeHTML.TabIndex = 27
        Me.chkMakeHTML.Text = "Make HTML from Document (<3dfolder.html>)"
        Me.chkMakeHTML.UseVisualStyleBackColor = True
        Me.chkMakeHTML.Visible = False
        Me.chkPublishHTML.AutoSize = True
        Me.chkPublishHTML.Location = New System.Drawing.Point(8, 150)
        Me.chkPublishHTML.Name = "chkPublishHTML"
        Me.chkPublishHTML.Size = New System.Drawing.Size(318, 24)
        Me.chkPublishHTML.TabIndex = 28
        Me.chkPublishHTML.Text = "Publish HTML Document (<3dfolder.html>)"
        Me.chkPublishHTML.UseVisualStyleBackColor = True
        Me.chkPublishHTML.Visible = False
        Me.Button3.Location = New System.Drawing.Point(592, 1)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(67, 25)
        Me.Button3.TabIndex = 32
        Me.Button3.Text = "Refresh"
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Visible = False
        Me.chkPublishPointCloud.AutoSize = True
        Me.chkPublishPointCloud.Checked = True
        Me.chkPublishPointCloud.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPublishPointCloud.Enabled = False
        Me.chkPublishPointCloud.Location = New System.Drawing.Point(8, 69)
        Me.chkPublishPointCloud.Name = "chkPublishPointCloud"
        Me.chkPublishPointCloud.Size = New System.Drawing.Size(158, 24)
        Me.chkPublishPointCloud.TabIndex = 29
        Me.chkPublishPointCloud.Text = "Publish Point Cloud"
        Me.chkPublishPointCloud.UseVisualStyleBackColor = True
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(378, 11)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(139, 20)
        Me.Label18.TabIndex = 31
        Me.Label18.Text = "Custom HTML Docs"
        Me.Label18.Visible = False
        Me.CheckedListBox1.FormattingEnabled = True
        Me.CheckedListBox1.Location = New System.Drawing.Point(381, 29)
        Me.CheckedListBox1.Name = "CheckedListBox1"
        Me.CheckedListBox1.Size = New System.Drawing.Size(278, 4)
        Me.CheckedListBox1.TabIndex = 30
        Me.CheckedListBox1.Visible = False
        Me.TabPage14.Controls.Add(Me.GroupBox2)
        Me.TabPage14.Location = New System.Drawing.Point(4, 29)
        Me.TabPage14.Name = "TabPage14"
        Me.TabPage14.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage14.Size = New System.Drawing.Size(766, 417)
        Me.TabPage14.TabIndex = 0
        Me.TabPage14.Text = "Scale / Translate"
        Me.TabPage14.UseVisualStyleBackColor = True
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.Button8)
        Me.GroupBox2.Controls.Add(Me.Label46)
        Me.GroupBox2.Controls.Add(Me.txtTranslateZ)
        Me.GroupBox2.Controls.Add(Me.Label47)
        Me.GroupBox2.Controls.Add(Me.txtTranslateY)
        Me.GroupBox2.Controls.Add(Me.Label48)
        Me.GroupBox2.Controls.Add(Me.txtTranslateX)
        Me.GroupBox2.Controls.Add(Me.txtOutFile)
        Me.GroupBox2.Controls.Add(Me.Label30)
        Me.GroupBox2.Controls.Add(Me.butScaleLAS)
        Me.GroupBox2.Controls.Add(Me.Label29)
        Me.GroupBox2.Controls.Add(Me.txtScaleZ)
        Me.GroupBox2.Controls.Add(Me.Label28)
        Me.GroupBox2.Controls.Add(Me.txtScaleY)
        Me.GroupBox2.Controls.Add(Me.Label27)
        Me.GroupBox2.Controls.Add(Me.txtScaleX)
        Me.GroupBox2.Controls.Add(Me.cboLAS2)
        Me.GroupBox2.Controls.Add(Me.Label26)
        Me.GroupBox2.Location = New System.Drawing.Point(15, 19)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(725, 348)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Scale / Translate LAS"
        Me.Button8.Location = New System.Drawing.Point(306, 234)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(114, 37)
        Me.Button8.TabIndex = 19
        Me.Button8.Text = "Translate LAS"
        Me.Button8.UseVisualStyleBackColor = True
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(83, 274)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(102, 20)
        Me.Label46.TabIndex = 18
        Me.Label46.Text = "TRANSLATE_Z"
        Me.txtTranslateZ.Location = New System.Drawing.Point(183, 271)
        Me.txtTranslateZ.Name = "txtTranslateZ"
        Me.txtTranslateZ.Size = New System.Drawing.Size(91, 27)
        Me.txtTranslateZ.TabIndex = 17
        Me.txtTranslateZ.Text = "0"
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(83, 245)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(101, 20)
        Me.Label47.TabIndex = 16
        Me.Label47.Text = "TRANSLATE_Y"
        Me.txtTranslateY.Location = New System.Drawing.Point(183, 242)
        Me.txtTranslateY.Name = "txtTranslateY"
        Me.txtTranslateY.Size = New System.Drawing.Size(91, 27)
        Me.txtTranslateY.TabIndex = 15
        Me.txtTranslateY.Text = "0"
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(83, 216)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(102, 20)
        Me.Label48.TabIndex = 14
        Me.Label48.Text = "TRANSLATE_X"
        Me.txtTranslateX.Location = New System.Drawing.Point(183, 213)
        Me.txtTranslateX.Name = "txtTranslateX"
        Me.txtTranslateX.Size = New System.Drawing.Size(91, 27)
        Me.txtTranslateX.TabIndex = 13
        Me.txtTranslateX.Text = "0"
        Me.txtOutFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOutFile.Location = New System.Drawing.Point(86, 70)
        Me.txtOutFile.Name = "txtOutFile"
        Me.txtOutFile.ReadOnly = True
        Me.txtOutFile.Size = New System.Drawing.Size(620, 27)
        Me.txtOutFile.TabIndex = 12
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(14, 73)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(60, 20)
        Me.Label30.TabIndex = 11
        Me.Label30.Text = "Out File"
        Me.butScaleLAS.Location = New System.Drawing.Point(306, 125)
        Me.butScaleLAS.Name = "butScaleLAS"
        Me.butScaleLAS.Size = New System.Drawing.Size(114, 37)
        Me.butScaleLAS.TabIndex = 10
        Me.butScaleLAS.Text = "Scale LAS"
        Me.butScaleLAS.UseVisualStyleBackColor = True
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(83, 165)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(66, 20)
        Me.Label29.TabIndex = 9
        Me.Label29.Text = "SCALE_Z"
        Me.txtScaleZ.Location = New System.Drawing.Point(183, 162)
        Me.txtScaleZ.Name = "txtScaleZ"
        Me.txtScaleZ.Size = New System.Drawing.Size(91, 27)
        Me.txtScaleZ.TabIndex = 8
        Me.txtScaleZ.Text = "1"
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(84, 134)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(65, 20)
        Me.Label28.TabIndex = 7
        Me.Label28.Text = "SCALE_Y"
        Me.txtScaleY.Location = New System.Drawing.Point(183, 133)
        Me.txtScaleY.Name = "txtScaleY"
        Me.txtScaleY.Size = New System.Drawing.Size(91, 27)
        Me.txtScaleY.TabIndex = 6
        Me.txtScaleY.Text = "1"
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(83, 107)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(66, 20)
        Me.Label27.TabIndex = 5
        Me.Label27.Text = "SCALE_X"
        Me.txtScaleX.Location = New System.Drawing.Point(183, 104)
        Me.txtScaleX.Name = "txtScaleX"
        Me.txtScaleX.Size = New System.Drawing.Size(91, 27)
        Me.txtScaleX.TabIndex = 4
        Me.txtScaleX.Text = "1"
        Me.cboLAS2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboLAS2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLAS2.FormattingEnabled = True
        Me.cboLAS2.Location = New System.Drawing.Point(86, 37)
        Me.cboLAS2.Name = "cboLAS2"
        Me.cboLAS2.Size = New System.Drawing.Size(620, 28)
        Me.cboLAS2.TabIndex = 3
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(11, 40)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(48, 20)
        Me.Label26.TabIndex = 2
        Me.Label26.Text = "In File"
        Me.TabPage6.Controls.Add(Me.butClearGsViewerCache)
        Me.TabPage6.Controls.Add(Me.radViewer16)
        Me.TabPage6.Controls.Add(Me.radViewer15)
        Me.TabPage6.Controls.Add(Me.chkUseDefaultBrowser)
        Me.TabPage6.Controls.Add(Me.Label90)
        Me.TabPage6.Controls.Add(Me.txtOSGEO)
        Me.TabPage6.Controls.Add(Me.llManageDR)
        Me.TabPage6.Controls.Add(Me.Label86)
        Me.TabPage6.Controls.Add(Me.txtPreviewDensity)
        Me.TabPage6.Controls.Add(Me.butBrowseNetSource)
        Me.TabPage6.Controls.Add(Me.txtNetSource)
        Me.TabPage6.Controls.Add(Me.Label85)
        Me.TabPage6.Controls.Add(Me.chkCopySourceFiles)
        Me.TabPage6.Controls.Add(Me.butBrowseSource)
        Me.TabPage6.Controls.Add(Me.txtLocalSourcePth)
        Me.TabPage6.Controls.Add(Me.Label78)
        Me.TabPage6.Controls.Add(Me.butBrowseLocal)
        Me.TabPage6.Controls.Add(Me.chkUseLocalWebServer)
        Me.TabPage6.Controls.Add(Me.txtLocalWebURL)
        Me.TabPage6.Controls.Add(Me.txtLocalWebPath)
        Me.TabPage6.Controls.Add(Me.txtLocalLASPath)
        Me.TabPage6.Controls.Add(Me.txtLocalPath)
        Me.TabPage6.Controls.Add(Me.Label42)
        Me.TabPage6.Controls.Add(Me.Label41)
        Me.TabPage6.Controls.Add(Me.Label2)
        Me.TabPage6.Controls.Add(Me.Label1)
        Me.TabPage6.Location = New System.Drawing.Point(4, 29)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(774, 450)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "Settings"
        Me.TabPage6.UseVisualStyleBackColor = True
        Me.butClearGsViewerCache.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butClearGsViewerCache.Location = New System.Drawing.Point(589, 191)
        Me.butClearGsViewerCache.Name = "butClearGsViewerCache"
        Me.butClearGsViewerCache.Size = New System.Drawing.Size(131, 35)
        Me.butClearGsViewerCache.TabIndex = 27
        Me.butClearGsViewerCache.Text = "Clear Cache"
        Me.butClearGsViewerCache.UseVisualStyleBackColor = True
        Me.radViewer16.AutoSize = True
        Me.radViewer16.Location = New System.Drawing.Point(446, 160)
        Me.radViewer16.Name = "radViewer16"
        Me.radViewer16.Size = New System.Drawing.Size(123, 24)
        Me.radViewer16.TabIndex = 26
        Me.radViewer16.Text = "Viewer Ver 1.6"
        Me.radViewer16.UseVisualStyleBackColor = True
        Me.radViewer15.AutoSize = True
        Me.radViewer15.Checked = True
        Me.radViewer15.Location = New System.Drawing.Point(317, 160)
        Me.radViewer15.Name = "radViewer15"
        Me.radViewer15.Size = New System.Drawing.Size(123, 24)
        Me.radViewer15.TabIndex = 25
        Me.radViewer15.TabStop = True
        Me.radViewer15.Text = "Viewer Ver 1.5"
        Me.radViewer15.UseVisualStyleBackColor = True
        Me.chkUseDefaultBrowser.AutoSize = True
        Me.chkUseDefaultBrowser.Location = New System.Drawing.Point(317, 195)
        Me.chkUseDefaultBrowser.Name = "chkUseDefaultBrowser"
        Me.chkUseDefaultBrowser.Size = New System.Drawing.Size(165, 24)
        Me.chkUseDefaultBrowser.TabIndex = 24
        Me.chkUseDefaultBrowser.Text = "Use Default Browser"
        Me.chkUseDefaultBrowser.UseVisualStyleBackColor = True
        Me.Label90.AutoSize = True
        Me.Label90.Location = New System.Drawing.Point(13, 355)
        Me.Label90.Name = "Label90"
        Me.Label90.Size = New System.Drawing.Size(286, 20)
        Me.Label90.TabIndex = 23
        Me.Label90.Text = "OSGeo4W64 Path (Required Dependency)"
        Me.txtOSGEO.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOSGEO.Location = New System.Drawing.Point(14, 378)
        Me.txtOSGEO.Name = "txtOSGEO"
        Me.txtOSGEO.Size = New System.Drawing.Size(707, 27)
        Me.txtOSGEO.TabIndex = 22
        Me.txtOSGEO.Text = "C:\OSGeo4W64"
        Me.llManageDR.AutoSize = True
        Me.llManageDR.Location = New System.Drawing.Point(8, 196)
        Me.llManageDR.Name = "llManageDR"
        Me.llManageDR.Size = New System.Drawing.Size(207, 20)
        Me.llManageDR.TabIndex = 21
        Me.llManageDR.TabStop = True
        Me.llManageDR.Text = "Manage DeedRunner Licenses"
        Me.Label86.AutoSize = True
        Me.Label86.Location = New System.Drawing.Point(10, 160)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(156, 20)
        Me.Label86.TabIndex = 20
        Me.Label86.Text = "Preview Mode Density"
        Me.txtPreviewDensity.Location = New System.Drawing.Point(172, 157)
        Me.txtPreviewDensity.Name = "txtPreviewDensity"
        Me.txtPreviewDensity.Size = New System.Drawing.Size(112, 27)
        Me.txtPreviewDensity.TabIndex = 19
        Me.txtPreviewDensity.Text = "500000"
        Me.txtPreviewDensity.WordWrap = False
        Me.butBrowseNetSource.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butBrowseNetSource.Location = New System.Drawing.Point(725, 114)
        Me.butBrowseNetSource.Name = "butBrowseNetSource"
        Me.butBrowseNetSource.Size = New System.Drawing.Size(36, 27)
        Me.butBrowseNetSource.TabIndex = 18
        Me.butBrowseNetSource.Text = "..."
        Me.butBrowseNetSource.UseVisualStyleBackColor = True
        Me.txtNetSource.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNetSource.Location = New System.Drawing.Point(13, 114)
        Me.txtNetSource.Name = "txtNetSource"
        Me.txtNetSource.ReadOnly = True
        Me.txtNetSource.Size = New System.Drawing.Size(707, 27)
        Me.txtNetSource.TabIndex = 16
        Me.txtNetSource.Text = "C:\Users\jdoe\Documents\DalneRex Go\gsgo3d\source"
        Me.Label85.AutoSize = True
        Me.Label85.Location = New System.Drawing.Point(10, 97)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(219, 20)
        Me.Label85.TabIndex = 17
        Me.Label85.Text = "Network Working Source Folder"
        Me.chkCopySourceFiles.AutoSize = True
        Me.chkCopySourceFiles.Checked = True
        Me.chkCopySourceFiles.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCopySourceFiles.Location = New System.Drawing.Point(13, 66)
        Me.chkCopySourceFiles.Name = "chkCopySourceFiles"
        Me.chkCopySourceFiles.Size = New System.Drawing.Size(147, 24)
        Me.chkCopySourceFiles.TabIndex = 15
        Me.chkCopySourceFiles.Text = "Copy Source Files"
        Me.chkCopySourceFiles.UseVisualStyleBackColor = True
        Me.butBrowseSource.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butBrowseSource.Location = New System.Drawing.Point(725, 33)
        Me.butBrowseSource.Name = "butBrowseSource"
        Me.butBrowseSource.Size = New System.Drawing.Size(36, 27)
        Me.butBrowseSource.TabIndex = 14
        Me.butBrowseSource.Text = "..."
        Me.butBrowseSource.UseVisualStyleBackColor = True
        Me.txtLocalSourcePth.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLocalSourcePth.Location = New System.Drawing.Point(13, 33)
        Me.txtLocalSourcePth.Name = "txtLocalSourcePth"
        Me.txtLocalSourcePth.ReadOnly = True
        Me.txtLocalSourcePth.Size = New System.Drawing.Size(707, 27)
        Me.txtLocalSourcePth.TabIndex = 12
        Me.txtLocalSourcePth.Text = "C:\Users\jdoe\Documents\DalneRex Go\gsgo3d\source"
        Me.Label78.AutoSize = True
        Me.Label78.Location = New System.Drawing.Point(10, 16)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(159, 20)
        Me.Label78.TabIndex = 13
        Me.Label78.Text = "Working Source Folder"
        Me.butBrowseLocal.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butBrowseLocal.Location = New System.Drawing.Point(725, 463)
        Me.butBrowseLocal.Name = "butBrowseLocal"
        Me.butBrowseLocal.Size = New System.Drawing.Size(36, 25)
        Me.butBrowseLocal.TabIndex = 11
        Me.butBrowseLocal.Text = "..."
        Me.butBrowseLocal.UseVisualStyleBackColor = True
        Me.butBrowseLocal.Visible = False
        Me.chkUseLocalWebServer.AutoSize = True
        Me.chkUseLocalWebServer.Location = New System.Drawing.Point(589, 161)
        Me.chkUseLocalWebServer.Name = "chkUseLocalWebServer"
        Me.chkUseLocalWebServer.Size = New System.Drawing.Size(173, 24)
        Me.chkUseLocalWebServer.TabIndex = 10
        Me.chkUseLocalWebServer.Text = "Use Local Web Server"
        Me.chkUseLocalWebServer.UseVisualStyleBackColor = True
        Me.chkUseLocalWebServer.Visible = False
        Me.txtLocalWebURL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLocalWebURL.Location = New System.Drawing.Point(13, 496)
        Me.txtLocalWebURL.Name = "txtLocalWebURL"
        Me.txtLocalWebURL.Size = New System.Drawing.Size(706, 27)
        Me.txtLocalWebURL.TabIndex = 7
        Me.txtLocalWebURL.Text = "http://localhost"
        Me.txtLocalWebURL.Visible = False
        Me.txtLocalWebPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLocalWebPath.Location = New System.Drawing.Point(14, 258)
        Me.txtLocalWebPath.Name = "txtLocalWebPath"
        Me.txtLocalWebPath.Size = New System.Drawing.Size(706, 27)
        Me.txtLocalWebPath.TabIndex = 4
        Me.txtLocalWebPath.Text = "C:\gsgo3d\server"
        Me.txtLocalLASPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLocalLASPath.Location = New System.Drawing.Point(12, 463)
        Me.txtLocalLASPath.Name = "txtLocalLASPath"
        Me.txtLocalLASPath.ReadOnly = True
        Me.txtLocalLASPath.Size = New System.Drawing.Size(707, 27)
        Me.txtLocalLASPath.TabIndex = 2
        Me.txtLocalLASPath.Text = "C:\Users\jdoe\Documents\DalneRex Go\gsgo3d\data"
        Me.txtLocalLASPath.Visible = False
        Me.txtLocalPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLocalPath.Location = New System.Drawing.Point(14, 316)
        Me.txtLocalPath.Name = "txtLocalPath"
        Me.txtLocalPath.ReadOnly = True
        Me.txtLocalPath.Size = New System.Drawing.Size(707, 27)
        Me.txtLocalPath.TabIndex = 0
        Me.txtLocalPath.Text = "C:\Users\jdoe\Documents\DalneRex Go\gsgo3d\working2"
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(14, 478)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(114, 20)
        Me.Label42.TabIndex = 8
        Me.Label42.Text = "Web Server URL"
        Me.Label42.Visible = False
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(13, 235)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(242, 20)
        Me.Label41.TabIndex = 5
        Me.Label41.Text = "Local DalneRex Server (Local Mode)"
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 446)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(365, 20)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Local Path Data Files (LAS / LAZ - must be version 1.2)"
        Me.Label2.Visible = False
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 298)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(176, 20)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Local Path Working Temp"
        Me.TabPage18.Controls.Add(Me.TabControl5)
        Me.TabPage18.Location = New System.Drawing.Point(4, 29)
        Me.TabPage18.Name = "TabPage18"
        Me.TabPage18.Size = New System.Drawing.Size(774, 450)
        Me.TabPage18.TabIndex = 9
        Me.TabPage18.Text = "Jobs..."
        Me.TabPage18.UseVisualStyleBackColor = True
        Me.TabControl5.Controls.Add(Me.TabPage22)
        Me.TabControl5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl5.Location = New System.Drawing.Point(0, 0)
        Me.TabControl5.Name = "TabControl5"
        Me.TabControl5.SelectedIndex = 0
        Me.TabControl5.Size = New System.Drawing.Size(774, 450)
        Me.TabControl5.TabIndex = 2
        Me.TabPage22.Controls.Add(Me.lsvJobs)
        Me.TabPage22.Location = New System.Drawing.Point(4, 29)
        Me.TabPage22.Name = "TabPage22"
        Me.TabPage22.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage22.Size = New System.Drawing.Size(766, 417)
        Me.TabPage22.TabIndex = 0
        Me.TabPage22.Text = "Jobs"
        Me.TabPage22.UseVisualStyleBackColor = True
        Me.lsvJobs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lsvJobs.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader7, Me.ColumnHeader10, Me.ColumnHeader8, Me.ColumnHeader9, Me.ColumnHeader11, Me.ColumnHeader12, Me.ColumnHeader13})
        Me.lsvJobs.FullRowSelect = True
        Me.lsvJobs.GridLines = True
        Me.lsvJobs.Location = New System.Drawing.Point(6, 6)
        Me.lsvJobs.Name = "lsvJobs"
        Me.lsvJobs.Size = New System.Drawing.Size(754, 553)
        Me.lsvJobs.TabIndex = 0
        Me.lsvJobs.UseCompatibleStateImageBehavior = False
        Me.lsvJobs.View = System.Windows.Forms.View.Details
        Me.ColumnHeader7.Text = "Job Type"
        Me.ColumnHeader7.Width = 100
        Me.ColumnHeader10.Text = "Status"
        Me.ColumnHeader10.Width = 100
        Me.ColumnHeader8.Text = "Folder"
        Me.ColumnHeader8.Width = 150
        Me.ColumnHeader9.Text = "Name"
        Me.ColumnHeader9.Width = 150
        Me.ColumnHeader11.Text = "Start"
        Me.ColumnHeader11.Width = 100
        Me.ColumnHeader12.Text = "Stop"
        Me.ColumnHeader12.Width = 100
        Me.ColumnHeader13.Text = "Options"
        Me.ColumnHeader13.Width = 150
        Me.TabPage24.Controls.Add(Me.TabControl6)
        Me.TabPage24.Location = New System.Drawing.Point(4, 29)
        Me.TabPage24.Name = "TabPage24"
        Me.TabPage24.Size = New System.Drawing.Size(774, 450)
        Me.TabPage24.TabIndex = 12
        Me.TabPage24.Text = "Folder Transfer"
        Me.TabPage24.UseVisualStyleBackColor = True
        Me.TabControl6.Controls.Add(Me.TabPage25)
        Me.TabControl6.Controls.Add(Me.TabPage26)
        Me.TabControl6.Controls.Add(Me.TabPage29)
        Me.TabControl6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl6.Location = New System.Drawing.Point(0, 0)
        Me.TabControl6.Name = "TabControl6"
        Me.TabControl6.SelectedIndex = 0
        Me.TabControl6.Size = New System.Drawing.Size(774, 450)
        Me.TabControl6.TabIndex = 0
        Me.TabPage25.Controls.Add(Me.LinkLabel5)
        Me.TabPage25.Controls.Add(Me.txtOwnershipCode)
        Me.TabPage25.Controls.Add(Me.Label76)
        Me.TabPage25.Controls.Add(Me.LinkLabel4)
        Me.TabPage25.Controls.Add(Me.txtPackageEmail)
        Me.TabPage25.Controls.Add(Me.Label73)
        Me.TabPage25.Controls.Add(Me.LinkLabel2)
        Me.TabPage25.Controls.Add(Me.txtPackagePasscode)
        Me.TabPage25.Controls.Add(Me.Label65)
        Me.TabPage25.Controls.Add(Me.butPackageCreate)
        Me.TabPage25.Controls.Add(Me.txtPackageDesc)
        Me.TabPage25.Controls.Add(Me.txtPackageName)
        Me.TabPage25.Controls.Add(Me.txtPackageFolder)
        Me.TabPage25.Controls.Add(Me.Label64)
        Me.TabPage25.Controls.Add(Me.Label63)
        Me.TabPage25.Controls.Add(Me.Label62)
        Me.TabPage25.Location = New System.Drawing.Point(4, 29)
        Me.TabPage25.Name = "TabPage25"
        Me.TabPage25.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage25.Size = New System.Drawing.Size(766, 417)
        Me.TabPage25.TabIndex = 0
        Me.TabPage25.Text = "Create"
        Me.TabPage25.UseVisualStyleBackColor = True
        Me.LinkLabel5.AutoSize = True
        Me.LinkLabel5.Location = New System.Drawing.Point(225, 293)
        Me.LinkLabel5.Name = "LinkLabel5"
        Me.LinkLabel5.Size = New System.Drawing.Size(74, 20)
        Me.LinkLabel5.TabIndex = 95
        Me.LinkLabel5.TabStop = True
        Me.LinkLabel5.Text = "Copy Text"
        Me.LinkLabel5.Visible = False
        Me.txtOwnershipCode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOwnershipCode.Location = New System.Drawing.Point(31, 316)
        Me.txtOwnershipCode.Multiline = True
        Me.txtOwnershipCode.Name = "txtOwnershipCode"
        Me.txtOwnershipCode.ReadOnly = True
        Me.txtOwnershipCode.Size = New System.Drawing.Size(714, 63)
        Me.txtOwnershipCode.TabIndex = 93
        Me.txtOwnershipCode.Visible = False
        Me.Label76.AutoSize = True
        Me.Label76.Location = New System.Drawing.Point(25, 293)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(174, 20)
        Me.Label76.TabIndex = 94
        Me.Label76.Text = "Transfer Ownership Code"
        Me.Label76.Visible = False
        Me.LinkLabel4.AutoSize = True
        Me.LinkLabel4.Location = New System.Drawing.Point(140, 131)
        Me.LinkLabel4.Name = "LinkLabel4"
        Me.LinkLabel4.Size = New System.Drawing.Size(74, 20)
        Me.LinkLabel4.TabIndex = 92
        Me.LinkLabel4.TabStop = True
        Me.LinkLabel4.Text = "Copy Text"
        Me.txtPackageEmail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPackageEmail.Location = New System.Drawing.Point(31, 154)
        Me.txtPackageEmail.Multiline = True
        Me.txtPackageEmail.Name = "txtPackageEmail"
        Me.txtPackageEmail.ReadOnly = True
        Me.txtPackageEmail.Size = New System.Drawing.Size(714, 63)
        Me.txtPackageEmail.TabIndex = 75
        Me.Label73.AutoSize = True
        Me.Label73.Location = New System.Drawing.Point(25, 131)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(100, 20)
        Me.Label73.TabIndex = 76
        Me.Label73.Text = "Transfer Code"
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.Location = New System.Drawing.Point(575, 33)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(168, 20)
        Me.LinkLabel2.TabIndex = 74
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "Open Package Directory"
        Me.LinkLabel2.Visible = False
        Me.txtPackagePasscode.Location = New System.Drawing.Point(453, 30)
        Me.txtPackagePasscode.Name = "txtPackagePasscode"
        Me.txtPackagePasscode.ReadOnly = True
        Me.txtPackagePasscode.Size = New System.Drawing.Size(116, 27)
        Me.txtPackagePasscode.TabIndex = 73
        Me.txtPackagePasscode.Visible = False
        Me.Label65.AutoSize = True
        Me.Label65.Location = New System.Drawing.Point(388, 33)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(72, 20)
        Me.Label65.TabIndex = 72
        Me.Label65.Text = "Passcode:"
        Me.Label65.Visible = False
        Me.butPackageCreate.Location = New System.Drawing.Point(29, 24)
        Me.butPackageCreate.Name = "butPackageCreate"
        Me.butPackageCreate.Size = New System.Drawing.Size(98, 33)
        Me.butPackageCreate.TabIndex = 71
        Me.butPackageCreate.Text = "Create"
        Me.butPackageCreate.UseVisualStyleBackColor = True
        Me.txtPackageDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPackageDesc.Location = New System.Drawing.Point(6, 358)
        Me.txtPackageDesc.Multiline = True
        Me.txtPackageDesc.Name = "txtPackageDesc"
        Me.txtPackageDesc.Size = New System.Drawing.Size(714, 55)
        Me.txtPackageDesc.TabIndex = 69
        Me.txtPackageDesc.Visible = False
        Me.txtPackageName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPackageName.Location = New System.Drawing.Point(31, 90)
        Me.txtPackageName.Name = "txtPackageName"
        Me.txtPackageName.Size = New System.Drawing.Size(712, 27)
        Me.txtPackageName.TabIndex = 67
        Me.txtPackageFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPackageFolder.Location = New System.Drawing.Point(143, 27)
        Me.txtPackageFolder.Name = "txtPackageFolder"
        Me.txtPackageFolder.ReadOnly = True
        Me.txtPackageFolder.Size = New System.Drawing.Size(457, 27)
        Me.txtPackageFolder.TabIndex = 0
        Me.Label64.AutoSize = True
        Me.Label64.Location = New System.Drawing.Point(3, 340)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(85, 20)
        Me.Label64.TabIndex = 70
        Me.Label64.Text = "Description"
        Me.Label64.Visible = False
        Me.Label63.AutoSize = True
        Me.Label63.Location = New System.Drawing.Point(27, 70)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(52, 20)
        Me.Label63.TabIndex = 68
        Me.Label63.Text = "Name:"
        Me.Label62.AutoSize = True
        Me.Label62.Location = New System.Drawing.Point(140, 9)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(103, 20)
        Me.Label62.TabIndex = 1
        Me.Label62.Text = "Current Folder"
        Me.TabPage26.Controls.Add(Me.LinkLabel3)
        Me.TabPage26.Controls.Add(Me.txtPackageLinkedFiles)
        Me.TabPage26.Controls.Add(Me.txtPackageMessage)
        Me.TabPage26.Controls.Add(Me.TabControl7)
        Me.TabPage26.Controls.Add(Me.butPackageImport)
        Me.TabPage26.Controls.Add(Me.butPackageOpen)
        Me.TabPage26.Controls.Add(Me.txtPackageDesc2)
        Me.TabPage26.Controls.Add(Me.txtPackageName2)
        Me.TabPage26.Controls.Add(Me.txtPackageFolder2)
        Me.TabPage26.Controls.Add(Me.Label72)
        Me.TabPage26.Controls.Add(Me.Label67)
        Me.TabPage26.Controls.Add(Me.Label68)
        Me.TabPage26.Controls.Add(Me.Label69)
        Me.TabPage26.Location = New System.Drawing.Point(4, 29)
        Me.TabPage26.Name = "TabPage26"
        Me.TabPage26.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage26.Size = New System.Drawing.Size(766, 417)
        Me.TabPage26.TabIndex = 1
        Me.TabPage26.Text = "Import"
        Me.TabPage26.UseVisualStyleBackColor = True
        Me.LinkLabel3.AutoSize = True
        Me.LinkLabel3.Location = New System.Drawing.Point(282, 30)
        Me.LinkLabel3.Name = "LinkLabel3"
        Me.LinkLabel3.Size = New System.Drawing.Size(74, 20)
        Me.LinkLabel3.TabIndex = 91
        Me.LinkLabel3.TabStop = True
        Me.LinkLabel3.Text = "Paste Text"
        Me.txtPackageLinkedFiles.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPackageLinkedFiles.Location = New System.Drawing.Point(28, 369)
        Me.txtPackageLinkedFiles.Name = "txtPackageLinkedFiles"
        Me.txtPackageLinkedFiles.ReadOnly = True
        Me.txtPackageLinkedFiles.Size = New System.Drawing.Size(714, 27)
        Me.txtPackageLinkedFiles.TabIndex = 89
        Me.txtPackageMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPackageMessage.Location = New System.Drawing.Point(29, 56)
        Me.txtPackageMessage.Multiline = True
        Me.txtPackageMessage.Name = "txtPackageMessage"
        Me.txtPackageMessage.ReadOnly = True
        Me.txtPackageMessage.Size = New System.Drawing.Size(714, 136)
        Me.txtPackageMessage.TabIndex = 86
        Me.TabControl7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl7.Controls.Add(Me.TabPage27)
        Me.TabControl7.Controls.Add(Me.TabPage28)
        Me.TabControl7.Location = New System.Drawing.Point(397, 195)
        Me.TabControl7.Name = "TabControl7"
        Me.TabControl7.SelectedIndex = 0
        Me.TabControl7.Size = New System.Drawing.Size(336, 136)
        Me.TabControl7.TabIndex = 88
        Me.TabControl7.Visible = False
        Me.TabPage27.Controls.Add(Me.Label70)
        Me.TabPage27.Controls.Add(Me.butPackageBrowse)
        Me.TabPage27.Controls.Add(Me.Label66)
        Me.TabPage27.Controls.Add(Me.txtPackagePasscode2)
        Me.TabPage27.Controls.Add(Me.txtPackageFile)
        Me.TabPage27.Location = New System.Drawing.Point(4, 29)
        Me.TabPage27.Name = "TabPage27"
        Me.TabPage27.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage27.Size = New System.Drawing.Size(328, 103)
        Me.TabPage27.TabIndex = 0
        Me.TabPage27.Text = "go3d file"
        Me.TabPage27.UseVisualStyleBackColor = True
        Me.Label70.AutoSize = True
        Me.Label70.Location = New System.Drawing.Point(5, 12)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(86, 20)
        Me.Label70.TabIndex = 83
        Me.Label70.Text = "3D Package"
        Me.butPackageBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butPackageBrowse.Location = New System.Drawing.Point(272, 30)
        Me.butPackageBrowse.Name = "butPackageBrowse"
        Me.butPackageBrowse.Size = New System.Drawing.Size(42, 23)
        Me.butPackageBrowse.TabIndex = 0
        Me.butPackageBrowse.Text = "..."
        Me.butPackageBrowse.UseVisualStyleBackColor = True
        Me.Label66.AutoSize = True
        Me.Label66.Location = New System.Drawing.Point(130, 62)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(72, 20)
        Me.Label66.TabIndex = 80
        Me.Label66.Text = "Passcode:"
        Me.txtPackagePasscode2.Location = New System.Drawing.Point(8, 59)
        Me.txtPackagePasscode2.Name = "txtPackagePasscode2"
        Me.txtPackagePasscode2.Size = New System.Drawing.Size(116, 27)
        Me.txtPackagePasscode2.TabIndex = 81
        Me.txtPackageFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPackageFile.Location = New System.Drawing.Point(8, 30)
        Me.txtPackageFile.Name = "txtPackageFile"
        Me.txtPackageFile.ReadOnly = True
        Me.txtPackageFile.Size = New System.Drawing.Size(258, 27)
        Me.txtPackageFile.TabIndex = 82
        Me.TabPage28.Location = New System.Drawing.Point(4, 29)
        Me.TabPage28.Name = "TabPage28"
        Me.TabPage28.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage28.Size = New System.Drawing.Size(328, 103)
        Me.TabPage28.TabIndex = 1
        Me.TabPage28.Text = "text message"
        Me.TabPage28.UseVisualStyleBackColor = True
        Me.butPackageImport.Location = New System.Drawing.Point(145, 17)
        Me.butPackageImport.Name = "butPackageImport"
        Me.butPackageImport.Size = New System.Drawing.Size(98, 33)
        Me.butPackageImport.TabIndex = 85
        Me.butPackageImport.Text = "Import"
        Me.butPackageImport.UseVisualStyleBackColor = True
        Me.butPackageOpen.Location = New System.Drawing.Point(29, 17)
        Me.butPackageOpen.Name = "butPackageOpen"
        Me.butPackageOpen.Size = New System.Drawing.Size(98, 33)
        Me.butPackageOpen.TabIndex = 84
        Me.butPackageOpen.Text = "Open"
        Me.butPackageOpen.UseVisualStyleBackColor = True
        Me.txtPackageDesc2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPackageDesc2.Location = New System.Drawing.Point(28, 300)
        Me.txtPackageDesc2.Multiline = True
        Me.txtPackageDesc2.Name = "txtPackageDesc2"
        Me.txtPackageDesc2.ReadOnly = True
        Me.txtPackageDesc2.Size = New System.Drawing.Size(714, 45)
        Me.txtPackageDesc2.TabIndex = 78
        Me.txtPackageName2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPackageName2.Location = New System.Drawing.Point(28, 257)
        Me.txtPackageName2.Name = "txtPackageName2"
        Me.txtPackageName2.ReadOnly = True
        Me.txtPackageName2.Size = New System.Drawing.Size(714, 27)
        Me.txtPackageName2.TabIndex = 76
        Me.txtPackageFolder2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPackageFolder2.Location = New System.Drawing.Point(28, 213)
        Me.txtPackageFolder2.Name = "txtPackageFolder2"
        Me.txtPackageFolder2.ReadOnly = True
        Me.txtPackageFolder2.Size = New System.Drawing.Size(714, 27)
        Me.txtPackageFolder2.TabIndex = 74
        Me.Label72.AutoSize = True
        Me.Label72.Location = New System.Drawing.Point(25, 351)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(317, 20)
        Me.Label72.TabIndex = 90
        Me.Label72.Text = "Linked files to be downloaded to local folder..."
        Me.Label67.AutoSize = True
        Me.Label67.Location = New System.Drawing.Point(25, 282)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(85, 20)
        Me.Label67.TabIndex = 79
        Me.Label67.Text = "Description"
        Me.Label68.AutoSize = True
        Me.Label68.Location = New System.Drawing.Point(25, 239)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(52, 20)
        Me.Label68.TabIndex = 77
        Me.Label68.Text = "Name:"
        Me.Label69.AutoSize = True
        Me.Label69.Location = New System.Drawing.Point(25, 195)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(96, 20)
        Me.Label69.TabIndex = 75
        Me.Label69.Text = "Target Folder"
        Me.TabPage29.Controls.Add(Me.butTransferOwner)
        Me.TabPage29.Controls.Add(Me.txtTransferCode)
        Me.TabPage29.Controls.Add(Me.Label77)
        Me.TabPage29.Location = New System.Drawing.Point(4, 29)
        Me.TabPage29.Name = "TabPage29"
        Me.TabPage29.Size = New System.Drawing.Size(766, 417)
        Me.TabPage29.TabIndex = 2
        Me.TabPage29.Text = "Owner"
        Me.TabPage29.UseVisualStyleBackColor = True
        Me.butTransferOwner.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.butTransferOwner.Location = New System.Drawing.Point(231, 185)
        Me.butTransferOwner.Name = "butTransferOwner"
        Me.butTransferOwner.Size = New System.Drawing.Size(255, 47)
        Me.butTransferOwner.TabIndex = 75
        Me.butTransferOwner.Text = "Transfer Owner"
        Me.butTransferOwner.UseVisualStyleBackColor = True
        Me.txtTransferCode.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtTransferCode.Location = New System.Drawing.Point(231, 124)
        Me.txtTransferCode.Name = "txtTransferCode"
        Me.txtTransferCode.Size = New System.Drawing.Size(255, 27)
        Me.txtTransferCode.TabIndex = 74
        Me.Label77.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label77.AutoSize = True
        Me.Label77.Location = New System.Drawing.Point(227, 101)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(268, 20)
        Me.Label77.TabIndex = 0
        Me.Label77.Text = "Transfer Folder Ownership - Enter Code"
        Me.TabPage20.Controls.Add(Me.lsvGlobal)
        Me.TabPage20.Controls.Add(Me.Panel9)
        Me.TabPage20.Location = New System.Drawing.Point(4, 29)
        Me.TabPage20.Name = "TabPage20"
        Me.TabPage20.Size = New System.Drawing.Size(774, 450)
        Me.TabPage20.TabIndex = 11
        Me.TabPage20.Text = "Global"
        Me.TabPage20.UseVisualStyleBackColor = True
        Me.lsvGlobal.CheckBoxes = True
    End Sub

End Class
