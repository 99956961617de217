<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmKYPointElev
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
        Dim ChartArea2 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend2 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series2 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtOutprojectiong = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.labCnt = New System.Windows.Forms.Label()
        Me.labRunning = New System.Windows.Forms.Label()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.butPreview = New System.Windows.Forms.Button()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.Chart1 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboBegSta = New System.Windows.Forms.ComboBox()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.butBrowseXML = New System.Windows.Forms.Button()
        Me.chkUseLocalDems = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboElevSource = New System.Windows.Forms.ComboBox()
        Me.cboName = New System.Windows.Forms.ComboBox()
        Me.cboXML = New System.Windows.Forms.ComboBox()
        Me.butGetFeatures = New System.Windows.Forms.Button()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.txtFolder = New System.Windows.Forms.TextBox()
        Me.Panel1.SuspendLayout()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.txtOutprojectiong)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.labCnt)
        Me.Panel1.Controls.Add(Me.labRunning)
        Me.Panel1.Controls.Add(Me.Button4)
        Me.Panel1.Controls.Add(Me.Button3)
        Me.Panel1.Controls.Add(Me.butPreview)
        Me.Panel1.Controls.Add(Me.LinkLabel2)
        Me.Panel1.Controls.Add(Me.Chart1)
        Me.Panel1.Controls.Add(Me.RadioButton3)
        Me.Panel1.Controls.Add(Me.RadioButton4)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.cboBegSta)
        Me.Panel1.Controls.Add(Me.LinkLabel1)
        Me.Panel1.Controls.Add(Me.butBrowseXML)
        Me.Panel1.Controls.Add(Me.chkUseLocalDems)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.cboElevSource)
        Me.Panel1.Controls.Add(Me.cboName)
        Me.Panel1.Controls.Add(Me.cboXML)
        Me.Panel1.Controls.Add(Me.butGetFeatures)
        Me.Panel1.Controls.Add(Me.SplitContainer1)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.txtFolder)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(820, 519)
        Me.Panel1.TabIndex = 1
        '
        'txtOutprojectiong
        '
        Me.txtOutprojectiong.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOutprojectiong.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtOutprojectiong.FormattingEnabled = True
        Me.txtOutprojectiong.Location = New System.Drawing.Point(61, 148)
        Me.txtOutprojectiong.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtOutprojectiong.Name = "txtOutprojectiong"
        Me.txtOutprojectiong.Size = New System.Drawing.Size(747, 28)
        Me.txtOutprojectiong.TabIndex = 71
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 151)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(42, 20)
        Me.Label2.TabIndex = 70
        Me.Label2.Text = "PROJ"
        Me.Label2.Visible = False
        '
        'labCnt
        '
        Me.labCnt.AutoSize = True
        Me.labCnt.Location = New System.Drawing.Point(282, 58)
        Me.labCnt.Name = "labCnt"
        Me.labCnt.Size = New System.Drawing.Size(34, 20)
        Me.labCnt.TabIndex = 56
        Me.labCnt.Text = "Cnt:"
        '
        'labRunning
        '
        Me.labRunning.AutoSize = True
        Me.labRunning.Location = New System.Drawing.Point(165, 20)
        Me.labRunning.Name = "labRunning"
        Me.labRunning.Size = New System.Drawing.Size(69, 20)
        Me.labRunning.TabIndex = 55
        Me.labRunning.Text = "Waiting..."
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(443, 180)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(66, 25)
        Me.Button4.TabIndex = 54
        Me.Button4.Text = "UnCheck"
        Me.Button4.UseVisualStyleBackColor = True
        Me.Button4.Visible = False
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(371, 180)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(66, 25)
        Me.Button3.TabIndex = 53
        Me.Button3.Text = "Check"
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Visible = False
        '
        'butPreview
        '
        Me.butPreview.Location = New System.Drawing.Point(299, 180)
        Me.butPreview.Name = "butPreview"
        Me.butPreview.Size = New System.Drawing.Size(66, 25)
        Me.butPreview.TabIndex = 52
        Me.butPreview.Text = "Preview "
        Me.butPreview.UseVisualStyleBackColor = True
        Me.butPreview.Visible = False
        '
        'LinkLabel2
        '
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.Location = New System.Drawing.Point(12, 180)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(101, 20)
        Me.LinkLabel2.TabIndex = 51
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "Project Folder"
        '
        'Chart1
        '
        ChartArea2.Name = "ChartArea1"
        Me.Chart1.ChartAreas.Add(ChartArea2)
        Legend2.Name = "Legend1"
        Me.Chart1.Legends.Add(Legend2)
        Me.Chart1.Location = New System.Drawing.Point(459, 58)
        Me.Chart1.Name = "Chart1"
        Series2.ChartArea = "ChartArea1"
        Series2.Legend = "Legend1"
        Series2.Name = "Series1"
        Me.Chart1.Series.Add(Series2)
        Me.Chart1.Size = New System.Drawing.Size(125, 103)
        Me.Chart1.TabIndex = 3
        Me.Chart1.Text = "Chart1"
        Me.Chart1.Visible = False
        '
        'RadioButton3
        '
        Me.RadioButton3.AutoSize = True
        Me.RadioButton3.Location = New System.Drawing.Point(344, 114)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(69, 24)
        Me.RadioButton3.TabIndex = 35
        Me.RadioButton3.Text = "Minus"
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'RadioButton4
        '
        Me.RadioButton4.AutoSize = True
        Me.RadioButton4.Checked = True
        Me.RadioButton4.Location = New System.Drawing.Point(282, 114)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(56, 24)
        Me.RadioButton4.TabIndex = 34
        Me.RadioButton4.TabStop = True
        Me.RadioButton4.Text = "Plus"
        Me.RadioButton4.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 116)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(54, 20)
        Me.Label1.TabIndex = 33
        Me.Label1.Text = "Height"
        '
        'cboBegSta
        '
        Me.cboBegSta.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBegSta.FormattingEnabled = True
        Me.cboBegSta.Location = New System.Drawing.Point(60, 113)
        Me.cboBegSta.Name = "cboBegSta"
        Me.cboBegSta.Size = New System.Drawing.Size(203, 28)
        Me.cboBegSta.TabIndex = 32
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(580, 16)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(87, 20)
        Me.LinkLabel1.TabIndex = 1
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Root Folder"
        Me.LinkLabel1.Visible = False
        '
        'butBrowseXML
        '
        Me.butBrowseXML.Location = New System.Drawing.Point(602, 91)
        Me.butBrowseXML.Name = "butBrowseXML"
        Me.butBrowseXML.Size = New System.Drawing.Size(28, 23)
        Me.butBrowseXML.TabIndex = 30
        Me.butBrowseXML.Text = "..."
        Me.butBrowseXML.UseVisualStyleBackColor = True
        Me.butBrowseXML.Visible = False
        '
        'chkUseLocalDems
        '
        Me.chkUseLocalDems.AutoSize = True
        Me.chkUseLocalDems.Location = New System.Drawing.Point(267, 19)
        Me.chkUseLocalDems.Name = "chkUseLocalDems"
        Me.chkUseLocalDems.Size = New System.Drawing.Size(108, 24)
        Me.chkUseLocalDems.TabIndex = 17
        Me.chkUseLocalDems.Text = "Local DEMs"
        Me.chkUseLocalDems.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 58)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(38, 20)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "XML"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 87)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(24, 20)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "ID"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(589, 44)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(54, 20)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Source"
        Me.Label3.Visible = False
        '
        'cboElevSource
        '
        Me.cboElevSource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboElevSource.Enabled = False
        Me.cboElevSource.FormattingEnabled = True
        Me.cboElevSource.Items.AddRange(New Object() {"Kentucky", "Illinois", "Indiana", "Ohio", "West Virginia"})
        Me.cboElevSource.Location = New System.Drawing.Point(638, 41)
        Me.cboElevSource.Name = "cboElevSource"
        Me.cboElevSource.Size = New System.Drawing.Size(170, 28)
        Me.cboElevSource.TabIndex = 13
        Me.cboElevSource.Visible = False
        '
        'cboName
        '
        Me.cboName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboName.FormattingEnabled = True
        Me.cboName.Location = New System.Drawing.Point(60, 84)
        Me.cboName.Name = "cboName"
        Me.cboName.Size = New System.Drawing.Size(203, 28)
        Me.cboName.TabIndex = 12
        '
        'cboXML
        '
        Me.cboXML.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboXML.FormattingEnabled = True
        Me.cboXML.Location = New System.Drawing.Point(61, 55)
        Me.cboXML.Name = "cboXML"
        Me.cboXML.Size = New System.Drawing.Size(202, 28)
        Me.cboXML.TabIndex = 11
        '
        'butGetFeatures
        '
        Me.butGetFeatures.Location = New System.Drawing.Point(12, 9)
        Me.butGetFeatures.Name = "butGetFeatures"
        Me.butGetFeatures.Size = New System.Drawing.Size(147, 37)
        Me.butGetFeatures.TabIndex = 7
        Me.butGetFeatures.Text = "Process"
        Me.butGetFeatures.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(12, 211)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.TreeView1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.TabControl1)
        Me.SplitContainer1.Size = New System.Drawing.Size(796, 296)
        Me.SplitContainer1.SplitterDistance = 262
        Me.SplitContainer1.TabIndex = 6
        '
        'TreeView1
        '
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.Location = New System.Drawing.Point(0, 0)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(262, 296)
        Me.TreeView1.TabIndex = 0
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(530, 296)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.TextBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 29)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(522, 263)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Text File"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox1.Location = New System.Drawing.Point(3, 3)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBox1.Size = New System.Drawing.Size(516, 257)
        Me.TextBox1.TabIndex = 0
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.DataGridView1)
        Me.TabPage3.Location = New System.Drawing.Point(4, 25)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(522, 254)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "local dems"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(522, 254)
        Me.DataGridView1.TabIndex = 0
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(753, 11)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(67, 24)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "Browse"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'txtFolder
        '
        Me.txtFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFolder.Location = New System.Drawing.Point(651, 12)
        Me.txtFolder.Name = "txtFolder"
        Me.txtFolder.Size = New System.Drawing.Size(142, 27)
        Me.txtFolder.TabIndex = 1
        Me.txtFolder.Text = "C:\gsgo3d\z_tools"
        Me.txtFolder.Visible = False
        '
        'frmKYPointElev
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(820, 519)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "frmKYPointElev"
        Me.Text = "frmKYPointElev"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboBegSta As System.Windows.Forms.ComboBox
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents butBrowseXML As System.Windows.Forms.Button
    Friend WithEvents chkUseLocalDems As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboElevSource As System.Windows.Forms.ComboBox
    Friend WithEvents cboName As System.Windows.Forms.ComboBox
    Friend WithEvents cboXML As System.Windows.Forms.ComboBox
    Friend WithEvents butGetFeatures As System.Windows.Forms.Button
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Chart1 As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents txtFolder As System.Windows.Forms.TextBox
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents butPreview As System.Windows.Forms.Button
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents labRunning As System.Windows.Forms.Label
    Friend WithEvents labCnt As System.Windows.Forms.Label
    Friend WithEvents txtOutprojectiong As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
