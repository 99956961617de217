<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStorageReport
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStorageReport))
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.butRun = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.statusPoints = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.statusSrcMB = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.statusBackupMB = New System.Windows.Forms.ToolStripStatusLabel()
        Me.butMakeActive = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.statusRunning = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.statusPoints, Me.ToolStripStatusLabel2, Me.statusSrcMB, Me.ToolStripStatusLabel3, Me.statusBackupMB, Me.statusRunning})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 550)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(859, 29)
        Me.StatusStrip1.TabIndex = 0
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.butRun, Me.ToolStripSeparator1, Me.butMakeActive, Me.ToolStripSeparator3})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(859, 27)
        Me.ToolStrip1.TabIndex = 2
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'butRun
        '
        Me.butRun.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.butRun.Image = CType(resources.GetObject("butRun.Image"), System.Drawing.Image)
        Me.butRun.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butRun.Name = "butRun"
        Me.butRun.Size = New System.Drawing.Size(47, 24)
        Me.butRun.Text = "Run..."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 27)
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 27)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowTemplate.Height = 24
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(859, 523)
        Me.DataGridView1.TabIndex = 3
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(146, 24)
        Me.ToolStripStatusLabel1.Text = "Published Points (M):"
        '
        'statusPoints
        '
        Me.statusPoints.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.statusPoints.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.statusPoints.Name = "statusPoints"
        Me.statusPoints.Size = New System.Drawing.Size(21, 24)
        Me.statusPoints.Text = "0"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(123, 24)
        Me.ToolStripStatusLabel2.Text = "Source Files (GB):"
        '
        'statusSrcMB
        '
        Me.statusSrcMB.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.statusSrcMB.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.statusSrcMB.Name = "statusSrcMB"
        Me.statusSrcMB.Size = New System.Drawing.Size(21, 24)
        Me.statusSrcMB.Text = "0"
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(136, 24)
        Me.ToolStripStatusLabel3.Text = "Cloud Backup (GB):"
        '
        'statusBackupMB
        '
        Me.statusBackupMB.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.statusBackupMB.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.statusBackupMB.Name = "statusBackupMB"
        Me.statusBackupMB.Size = New System.Drawing.Size(21, 24)
        Me.statusBackupMB.Text = "0"
        '
        'butMakeActive
        '
        Me.butMakeActive.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.butMakeActive.Image = CType(resources.GetObject("butMakeActive.Image"), System.Drawing.Image)
        Me.butMakeActive.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.butMakeActive.Name = "butMakeActive"
        Me.butMakeActive.Size = New System.Drawing.Size(94, 24)
        Me.butMakeActive.Text = "Make Active"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 27)
        '
        'statusRunning
        '
        Me.statusRunning.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.statusRunning.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.statusRunning.Name = "statusRunning"
        Me.statusRunning.Size = New System.Drawing.Size(73, 24)
        Me.statusRunning.Text = "Waiting..."
        '
        'frmStorageReport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(859, 579)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "frmStorageReport"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Storage Report"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents butRun As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents statusPoints As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents statusSrcMB As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents statusBackupMB As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents butMakeActive As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents statusRunning As System.Windows.Forms.ToolStripStatusLabel
End Class
