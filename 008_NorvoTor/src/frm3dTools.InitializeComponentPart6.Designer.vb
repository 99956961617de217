Partial Class frm3dTools
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart6()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm3dTools))
        Me.lsvGlobal.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader14, Me.ColumnHeader15, Me.ColumnHeader16})
        Me.lsvGlobal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lsvGlobal.FullRowSelect = True
        Me.lsvGlobal.GridLines = True
        Me.lsvGlobal.Location = New System.Drawing.Point(0, 53)
        Me.lsvGlobal.Name = "lsvGlobal"
        Me.lsvGlobal.Size = New System.Drawing.Size(774, 397)
        Me.lsvGlobal.TabIndex = 3
        Me.lsvGlobal.UseCompatibleStateImageBehavior = False
        Me.lsvGlobal.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader14
        '
        Me.ColumnHeader14.Text = "name"
        Me.ColumnHeader14.Width = 71
        '
        'ColumnHeader15
        '
        Me.ColumnHeader15.Text = "folder"
        Me.ColumnHeader15.Width = 87
        '
        'ColumnHeader16
        '
        Me.ColumnHeader16.Text = "description"
        Me.ColumnHeader16.Width = 110
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.Button12)
        Me.Panel9.Controls.Add(Me.butUpdateGlobal)
        Me.Panel9.Controls.Add(Me.butRefreshGlobal)
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel9.Location = New System.Drawing.Point(0, 0)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(774, 53)
        Me.Panel9.TabIndex = 2
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(151, 12)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(80, 33)
        Me.Button12.TabIndex = 10
        Me.Button12.Text = "Save List"
        Me.Button12.UseVisualStyleBackColor = True
        '
        'butUpdateGlobal
        '
        Me.butUpdateGlobal.Location = New System.Drawing.Point(66, 12)
        Me.butUpdateGlobal.Name = "butUpdateGlobal"
        Me.butUpdateGlobal.Size = New System.Drawing.Size(70, 33)
        Me.butUpdateGlobal.TabIndex = 9
        Me.butUpdateGlobal.Text = "Update"
        Me.butUpdateGlobal.UseVisualStyleBackColor = True
        '
        'butRefreshGlobal
        '
        Me.butRefreshGlobal.AutoSize = True
        Me.butRefreshGlobal.Image = CType(resources.GetObject("butRefreshGlobal.Image"), System.Drawing.Image)
        Me.butRefreshGlobal.Location = New System.Drawing.Point(8, 9)
        Me.butRefreshGlobal.Name = "butRefreshGlobal"
        Me.butRefreshGlobal.Size = New System.Drawing.Size(38, 38)
        Me.butRefreshGlobal.TabIndex = 8
        Me.butRefreshGlobal.UseVisualStyleBackColor = True
        '
        'TabPage10
        '
        Me.TabPage10.Controls.Add(Me.panztools)
        Me.TabPage10.Location = New System.Drawing.Point(4, 29)
        Me.TabPage10.Name = "TabPage10"
        Me.TabPage10.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage10.Size = New System.Drawing.Size(774, 450)
        Me.TabPage10.TabIndex = 10
        Me.TabPage10.Text = "Z Tools"
        Me.TabPage10.UseVisualStyleBackColor = True
        '
        'panztools
        '
        Me.panztools.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panztools.Location = New System.Drawing.Point(3, 3)
        Me.panztools.Name = "panztools"
        Me.panztools.Size = New System.Drawing.Size(768, 444)
        Me.panztools.TabIndex = 0
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.LightBlue
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel5.Location = New System.Drawing.Point(0, 514)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(782, 10)
        Me.Panel5.TabIndex = 4
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.status3DFolder, Me.StatusPoints, Me.statusRunning, Me.ToolStripStatusLabel2, Me.statusJobs, Me.pbar, Me.labelCntDown})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 524)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(782, 29)
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'status3DFolder
        '
        Me.status3DFolder.Name = "status3DFolder"
        Me.status3DFolder.Size = New System.Drawing.Size(54, 24)
        Me.status3DFolder.Text = "Folder:"
        '
        'StatusPoints
        '
        Me.StatusPoints.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.StatusPoints.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.StatusPoints.Name = "StatusPoints"
        Me.StatusPoints.Size = New System.Drawing.Size(92, 24)
        Me.StatusPoints.Text = "Total Points:"
        '
        'statusRunning
        '
        Me.statusRunning.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.statusRunning.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.statusRunning.ForeColor = System.Drawing.Color.Green
        Me.statusRunning.Name = "statusRunning"
        Me.statusRunning.Size = New System.Drawing.Size(59, 24)
        Me.statusRunning.Text = "Paused"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(41, 24)
        Me.ToolStripStatusLabel2.Text = "Jobs:"
        '
        'statusJobs
        '
        Me.statusJobs.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.statusJobs.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.statusJobs.ForeColor = System.Drawing.Color.Green
        Me.statusJobs.Name = "statusJobs"
        Me.statusJobs.Size = New System.Drawing.Size(59, 24)
        Me.statusJobs.Text = "Paused"
        '
        'pbar
        '
        Me.pbar.Name = "pbar"
        Me.pbar.Size = New System.Drawing.Size(100, 23)
        Me.pbar.Visible = False
        '
        'labelCntDown
        '
        Me.labelCntDown.Name = "labelCntDown"
        Me.labelCntDown.Size = New System.Drawing.Size(17, 24)
        Me.labelCntDown.Text = "0"
        Me.labelCntDown.Visible = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.labelActivated, Me.butAuthorize, Me.ToolStripLabel1, Me.ToolStripSeparator1, Me.tlButtonMap, Me.tlStart3DTools, Me.ToolStripSeparator2, Me.ToolStripSeparator7, Me.tlView3DDoc, Me.ToolStripSeparator3, Me.cboCloudLocalServer, Me.ToolStripSeparator4, Me.labelStarted, Me.ToolStripSeparator5, Me.butHelp, Me.ToolStripSeparator6, Me.butgalverio})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(782, 31)
        Me.ToolStrip1.TabIndex = 5
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'labelActivated
        '
        Me.labelActivated.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.labelActivated.ForeColor = System.Drawing.Color.Red
        Me.labelActivated.Image = My.Resources.Resources.lightoff
        Me.labelActivated.Name = "labelActivated"
        Me.labelActivated.Size = New System.Drawing.Size(24, 28)
        Me.labelActivated.Text = "Not Activated"
        '
        'butAuthorize
        '
        Me.butAuthorize.Image = CType(resources.GetObject("butAuthorize.Image"), System.Drawing.Image)
        Me.butAuthorize.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butAuthorize.Name = "butAuthorize"
        Me.butAuthorize.Size = New System.Drawing.Size(101, 28)
        Me.butAuthorize.Text = "Authorize"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripLabel1.ForeColor = System.Drawing.Color.Red
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(0, 28)
        Me.ToolStripLabel1.Text = "Not Activated"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 31)
        '
        'tlButtonMap
        '
        Me.tlButtonMap.Enabled = False
        Me.tlButtonMap.Image = CType(resources.GetObject("tlButtonMap.Image"), System.Drawing.Image)
        Me.tlButtonMap.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tlButtonMap.Name = "tlButtonMap"
        Me.tlButtonMap.Size = New System.Drawing.Size(67, 28)
        Me.tlButtonMap.Text = "Map"
        '
        'tlStart3DTools
        '
        Me.tlStart3DTools.Image = CType(resources.GetObject("tlStart3DTools.Image"), System.Drawing.Image)
        Me.tlStart3DTools.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tlStart3DTools.Name = "tlStart3DTools"
        Me.tlStart3DTools.Size = New System.Drawing.Size(130, 28)
        Me.tlStart3DTools.Text = "Start 3D Tools"
        Me.tlStart3DTools.Visible = False
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 31)
        Me.ToolStripSeparator2.Visible = False
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 31)
        '
        'tlView3DDoc
        '
        Me.tlView3DDoc.Enabled = False
        Me.tlView3DDoc.Image = CType(resources.GetObject("tlView3DDoc.Image"), System.Drawing.Image)
        Me.tlView3DDoc.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tlView3DDoc.Name = "tlView3DDoc"
        Me.tlView3DDoc.Size = New System.Drawing.Size(92, 28)
        Me.tlView3DDoc.Text = "View 3D"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 31)
        '
        'cboCloudLocalServer
        '
        Me.cboCloudLocalServer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCloudLocalServer.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboCloudLocalServer.Items.AddRange(New Object() {"Cloud", "Cloud + Local", "Local Only"})
        Me.cboCloudLocalServer.Name = "cboCloudLocalServer"
        Me.cboCloudLocalServer.Size = New System.Drawing.Size(121, 31)
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 31)
        '
        'labelStarted
        '
        Me.labelStarted.BackColor = System.Drawing.SystemColors.Control
        Me.labelStarted.ForeColor = System.Drawing.Color.DarkGreen
        Me.labelStarted.Name = "labelStarted"
        Me.labelStarted.Size = New System.Drawing.Size(86, 28)
        Me.labelStarted.Text = "Not Started"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 31)
        '
        'butHelp
        '
        Me.butHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DArticlesToolStripMenuItem})
        Me.butHelp.Image = CType(resources.GetObject("butHelp.Image"), System.Drawing.Image)
        Me.butHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butHelp.Name = "butHelp"
        Me.butHelp.Size = New System.Drawing.Size(81, 28)
        Me.butHelp.Text = "Help"
        '
        'DArticlesToolStripMenuItem
        '
        Me.DArticlesToolStripMenuItem.Image = CType(resources.GetObject("DArticlesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DArticlesToolStripMenuItem.Name = "DArticlesToolStripMenuItem"
        Me.DArticlesToolStripMenuItem.Size = New System.Drawing.Size(169, 30)
        Me.DArticlesToolStripMenuItem.Text = "3D Publisher"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 31)
        '
        'butgalverio
        '
        Me.butgalverio.ForeColor = System.Drawing.Color.ForestGreen
        Me.butgalverio.Name = "butgalverio"
        Me.butgalverio.Size = New System.Drawing.Size(113, 28)
        Me.butgalverio.Text = "publisher.example"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        Me.OpenFileDialog1.Multiselect = True
        '
        'frm3dTools
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(782, 553)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frm3dTools"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frm3dTools"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage13.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.Panel15.ResumeLayout(False)
        Me.Panel15.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.panlasdrop.ResumeLayout(False)
        Me.panlasdrop.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.TabControl4.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.panURL.ResumeLayout(False)
        Me.panURL.PerformLayout()
        Me.TabPage30.ResumeLayout(False)
        Me.Panel12.ResumeLayout(False)
        Me.Panel12.PerformLayout()
        Me.Panel11.ResumeLayout(False)
        Me.Panel11.PerformLayout()
        Me.panSrcDrop.ResumeLayout(False)
        Me.panSrcDrop.PerformLayout()
        Me.TabPage21.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.TabPage31.ResumeLayout(False)
        Me.panSceneMap.ResumeLayout(False)
        Me.panSceneMap.PerformLayout()
        Me.TabControl8.ResumeLayout(False)
        Me.TabPage34.ResumeLayout(False)
        Me.TabPage34.PerformLayout()
        Me.TabPage35.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.panDropXYZ.ResumeLayout(False)
        Me.panDropXYZ.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        CType(Me.mapZoom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel10.ResumeLayout(False)
        Me.Panel10.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage7.ResumeLayout(False)
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel13.ResumeLayout(False)
        Me.Panel13.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.TabPage33.ResumeLayout(False)
        Me.TabPage33.PerformLayout()
        Me.TabPage8.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage11.ResumeLayout(False)
        Me.Panel8.ResumeLayout(False)
        Me.Panel8.PerformLayout()
        Me.TabPage9.ResumeLayout(False)
        Me.TabPage9.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.TabPage12.ResumeLayout(False)
        Me.panGrid.ResumeLayout(False)
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panGridTools.ResumeLayout(False)
        Me.panGridTools.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabControl3.ResumeLayout(False)
        Me.TabPage32.ResumeLayout(False)
        Me.Panel14.ResumeLayout(False)
        Me.Panel14.PerformLayout()
        Me.pan360.ResumeLayout(False)
        Me.pan360.PerformLayout()
        Me.TabPage23.ResumeLayout(False)
        Me.TabPage23.PerformLayout()
        Me.TabPage15.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPage16.ResumeLayout(False)
        Me.TabPage16.PerformLayout()
        Me.TabPage17.ResumeLayout(False)
        Me.TabPage17.PerformLayout()
        CType(Me.DataGridView3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage19.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.TabPage14.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        Me.TabPage18.ResumeLayout(False)
        Me.TabControl5.ResumeLayout(False)
        Me.TabPage22.ResumeLayout(False)
        Me.TabPage24.ResumeLayout(False)
        Me.TabControl6.ResumeLayout(False)
        Me.TabPage25.ResumeLayout(False)
        Me.TabPage25.PerformLayout()
        Me.TabPage26.ResumeLayout(False)
        Me.TabPage26.PerformLayout()
        Me.TabControl7.ResumeLayout(False)
        Me.TabPage27.ResumeLayout(False)
        Me.TabPage27.PerformLayout()
        Me.TabPage29.ResumeLayout(False)
        Me.TabPage29.PerformLayout()
        Me.TabPage20.ResumeLayout(False)
        Me.Panel9.ResumeLayout(False)
        Me.Panel9.PerformLayout()
        Me.TabPage10.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
