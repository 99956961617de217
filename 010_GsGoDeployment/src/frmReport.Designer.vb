<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReport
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReport))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.panLayout = New System.Windows.Forms.Panel()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.butBack = New System.Windows.Forms.ToolStripButton()
        Me.butClear = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.butNewReport = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.butSave = New System.Windows.Forms.ToolStripButton()
        Me.butPrint = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.butLinkedMedia = New System.Windows.Forms.ToolStripButton()
        Me.butGetGPS = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.butMCMBMP = New System.Windows.Forms.ToolStripButton()
        Me.butScript = New System.Windows.Forms.ToolStripButton()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.unsent = New System.Windows.Forms.TabPage()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.sent = New System.Windows.Forms.TabPage()
        Me.saved = New System.Windows.Forms.TabPage()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.butSendReport = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.butOpenReport = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.butRefreshReports = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.butFeatureMedia = New System.Windows.Forms.ToolStripButton()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.panLayout.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.unsent.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip2.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.SplitContainer1)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(512, 535)
        Me.Panel1.TabIndex = 0
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 44)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.panLayout)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.TabControl1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ToolStrip2)
        Me.SplitContainer1.Size = New System.Drawing.Size(512, 491)
        Me.SplitContainer1.SplitterDistance = 310
        Me.SplitContainer1.TabIndex = 1
        '
        'panLayout
        '
        Me.panLayout.Controls.Add(Me.TabControl2)
        Me.panLayout.Controls.Add(Me.ToolStrip1)
        Me.panLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panLayout.Location = New System.Drawing.Point(0, 0)
        Me.panLayout.Name = "panLayout"
        Me.panLayout.Size = New System.Drawing.Size(512, 310)
        Me.panLayout.TabIndex = 4
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage1)
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl2.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl2.Location = New System.Drawing.Point(0, 39)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(512, 271)
        Me.TabControl2.TabIndex = 4
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.TableLayoutPanel1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 29)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(504, 238)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Form"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoScroll = True
        Me.TableLayoutPanel1.AutoScrollMargin = New System.Drawing.Size(20, 0)
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.DarkGray
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(498, 232)
        Me.TableLayoutPanel1.TabIndex = 3
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.butBack, Me.butClear, Me.ToolStripSeparator5, Me.butNewReport, Me.ToolStripSeparator1, Me.butSave, Me.butPrint, Me.ToolStripSeparator6, Me.butLinkedMedia, Me.butGetGPS, Me.ToolStripSeparator7, Me.butMCMBMP, Me.butScript})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(512, 39)
        Me.ToolStrip1.TabIndex = 13
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'butBack
        '
        Me.butBack.Image = CType(resources.GetObject("butBack.Image"), System.Drawing.Image)
        Me.butBack.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butBack.Name = "butBack"
        Me.butBack.Size = New System.Drawing.Size(68, 36)
        Me.butBack.Text = "Back"
        '
        'butClear
        '
        Me.butClear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butClear.Image = CType(resources.GetObject("butClear.Image"), System.Drawing.Image)
        Me.butClear.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butClear.Name = "butClear"
        Me.butClear.Size = New System.Drawing.Size(36, 36)
        Me.butClear.Text = "Clear"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 39)
        '
        'butNewReport
        '
        Me.butNewReport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butNewReport.Image = CType(resources.GetObject("butNewReport.Image"), System.Drawing.Image)
        Me.butNewReport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butNewReport.Name = "butNewReport"
        Me.butNewReport.Size = New System.Drawing.Size(36, 36)
        Me.butNewReport.Text = "New"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 39)
        '
        'butSave
        '
        Me.butSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butSave.Image = CType(resources.GetObject("butSave.Image"), System.Drawing.Image)
        Me.butSave.Name = "butSave"
        Me.butSave.Size = New System.Drawing.Size(36, 36)
        Me.butSave.Text = "Save"
        '
        'butPrint
        '
        Me.butPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butPrint.Enabled = False
        Me.butPrint.Image = CType(resources.GetObject("butPrint.Image"), System.Drawing.Image)
        Me.butPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butPrint.Name = "butPrint"
        Me.butPrint.Size = New System.Drawing.Size(36, 36)
        Me.butPrint.Text = "Print Report"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 39)
        '
        'butLinkedMedia
        '
        Me.butLinkedMedia.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butLinkedMedia.Image = CType(resources.GetObject("butLinkedMedia.Image"), System.Drawing.Image)
        Me.butLinkedMedia.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butLinkedMedia.Name = "butLinkedMedia"
        Me.butLinkedMedia.Size = New System.Drawing.Size(36, 36)
        Me.butLinkedMedia.Text = "Linked Media"
        '
        'butGetGPS
        '
        Me.butGetGPS.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butGetGPS.Enabled = False
        Me.butGetGPS.Image = CType(resources.GetObject("butGetGPS.Image"), System.Drawing.Image)
        Me.butGetGPS.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butGetGPS.Name = "butGetGPS"
        Me.butGetGPS.Size = New System.Drawing.Size(36, 36)
        Me.butGetGPS.Text = "Get GPS"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 39)
        '
        'butMCMBMP
        '
        Me.butMCMBMP.Name = "butMCMBMP"
        Me.butMCMBMP.Size = New System.Drawing.Size(66, 36)
        Me.butMCMBMP.Text = "MCMBMP"
        '
        'butScript
        '
        Me.butScript.Image = CType(resources.GetObject("butScript.Image"), System.Drawing.Image)
        Me.butScript.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butScript.Name = "butScript"
        Me.butScript.Size = New System.Drawing.Size(73, 36)
        Me.butScript.Text = "Script"
        Me.butScript.Visible = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.unsent)
        Me.TabControl1.Controls.Add(Me.sent)
        Me.TabControl1.Controls.Add(Me.saved)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 31)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(512, 146)
        Me.TabControl1.TabIndex = 16
        '
        'unsent
        '
        Me.unsent.Controls.Add(Me.DataGridView1)
        Me.unsent.Location = New System.Drawing.Point(4, 24)
        Me.unsent.Name = "unsent"
        Me.unsent.Padding = New System.Windows.Forms.Padding(3)
        Me.unsent.Size = New System.Drawing.Size(504, 118)
        Me.unsent.TabIndex = 0
        Me.unsent.Text = "Unsent Reports"
        Me.unsent.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(3, 3)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(498, 112)
        Me.DataGridView1.TabIndex = 15
        '
        'sent
        '
        Me.sent.Location = New System.Drawing.Point(4, 22)
        Me.sent.Name = "sent"
        Me.sent.Padding = New System.Windows.Forms.Padding(3)
        Me.sent.Size = New System.Drawing.Size(504, 108)
        Me.sent.TabIndex = 1
        Me.sent.Text = "Sent Reports from my Computer"
        Me.sent.UseVisualStyleBackColor = True
        '
        'saved
        '
        Me.saved.Location = New System.Drawing.Point(4, 22)
        Me.saved.Name = "saved"
        Me.saved.Size = New System.Drawing.Size(504, 108)
        Me.saved.TabIndex = 2
        Me.saved.Text = "Saved Reports"
        Me.saved.UseVisualStyleBackColor = True
        '
        'ToolStrip2
        '
        Me.ToolStrip2.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator2, Me.butSendReport, Me.ToolStripSeparator3, Me.butOpenReport, Me.ToolStripSeparator4, Me.butRefreshReports, Me.ToolStripSeparator8, Me.butFeatureMedia})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(512, 31)
        Me.ToolStrip2.TabIndex = 14
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 31)
        '
        'butSendReport
        '
        Me.butSendReport.Image = CType(resources.GetObject("butSendReport.Image"), System.Drawing.Image)
        Me.butSendReport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butSendReport.Name = "butSendReport"
        Me.butSendReport.Size = New System.Drawing.Size(61, 28)
        Me.butSendReport.Text = "Send"
        Me.butSendReport.Visible = False
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 31)
        Me.ToolStripSeparator3.Visible = False
        '
        'butOpenReport
        '
        Me.butOpenReport.Image = CType(resources.GetObject("butOpenReport.Image"), System.Drawing.Image)
        Me.butOpenReport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butOpenReport.Name = "butOpenReport"
        Me.butOpenReport.Size = New System.Drawing.Size(64, 28)
        Me.butOpenReport.Text = "Open"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 31)
        '
        'butRefreshReports
        '
        Me.butRefreshReports.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.butRefreshReports.Image = CType(resources.GetObject("butRefreshReports.Image"), System.Drawing.Image)
        Me.butRefreshReports.Name = "butRefreshReports"
        Me.butRefreshReports.Size = New System.Drawing.Size(28, 28)
        Me.butRefreshReports.Text = "Refresh Report List"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 31)
        '
        'butFeatureMedia
        '
        Me.butFeatureMedia.Image = CType(resources.GetObject("butFeatureMedia.Image"), System.Drawing.Image)
        Me.butFeatureMedia.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butFeatureMedia.Name = "butFeatureMedia"
        Me.butFeatureMedia.Size = New System.Drawing.Size(110, 28)
        Me.butFeatureMedia.Text = "Feature Media"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.ComboBox1)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(512, 44)
        Me.Panel2.TabIndex = 0
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(242, 9)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(204, 25)
        Me.ComboBox1.TabIndex = 11
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(220, 25)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Create Inspection Report"
        '
        'frmReport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(512, 535)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmReport"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Create Report"
        Me.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.panLayout.ResumeLayout(False)
        Me.panLayout.PerformLayout()
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.unsent.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents panLayout As System.Windows.Forms.Panel
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents butNewReport As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents butSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents butSendReport As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents butOpenReport As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents butRefreshReports As System.Windows.Forms.ToolStripButton
    Friend WithEvents butClear As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents butGetGPS As System.Windows.Forms.ToolStripButton
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents unsent As System.Windows.Forms.TabPage
    Friend WithEvents sent As System.Windows.Forms.TabPage
    Friend WithEvents saved As System.Windows.Forms.TabPage
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents butMCMBMP As System.Windows.Forms.ToolStripButton
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents butScript As System.Windows.Forms.ToolStripButton
    Friend WithEvents butBack As System.Windows.Forms.ToolStripButton
    Friend WithEvents butLinkedMedia As System.Windows.Forms.ToolStripButton
    Friend WithEvents butPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents butFeatureMedia As System.Windows.Forms.ToolStripButton
End Class
