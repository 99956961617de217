Partial Class frmPublisher
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPublisher))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.butUSB = New System.Windows.Forms.Button()
        Me.butDelete = New System.Windows.Forms.Button()
        Me.chkFolder = New System.Windows.Forms.CheckBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.butSave = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.butImportPublish = New System.Windows.Forms.Button()
        Me.labPoints = New System.Windows.Forms.Label()
        Me.txtFileFolder = New System.Windows.Forms.TextBox()
        Me.txtBoxName = New System.Windows.Forms.TextBox()
        Me.butImportCreate = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.cboPointCloud = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label105 = New System.Windows.Forms.Label()
        Me.cboSizeType = New System.Windows.Forms.ComboBox()
        Me.Label92 = New System.Windows.Forms.Label()
        Me.txtEDLStrength = New System.Windows.Forms.TextBox()
        Me.cboColorType = New System.Windows.Forms.ComboBox()
        Me.Label93 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtEDLRadius = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.Label97 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cboMatGradient = New System.Windows.Forms.ComboBox()
        Me.txtDocName = New System.Windows.Forms.TextBox()
        Me.txtPointSize = New System.Windows.Forms.TextBox()
        Me.chkEDL = New System.Windows.Forms.CheckBox()
        Me.cboPointBudget = New System.Windows.Forms.ComboBox()
        Me.txtHtMax = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.cboBackground = New System.Windows.Forms.ComboBox()
        Me.txtHtMin = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtDocDesc = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.txtBrightness = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.NumericUpDown3 = New System.Windows.Forms.NumericUpDown()
        Me.txtGamma = New System.Windows.Forms.TextBox()
        Me.Label80 = New System.Windows.Forms.Label()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.txtContrast = New System.Windows.Forms.TextBox()
        Me.Label81 = New System.Windows.Forms.Label()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.Label104 = New System.Windows.Forms.Label()
        Me.Label100 = New System.Windows.Forms.Label()
        Me.txtintContrast = New System.Windows.Forms.TextBox()
        Me.Label101 = New System.Windows.Forms.Label()
        Me.txtIntBrightness = New System.Windows.Forms.TextBox()
        Me.Label102 = New System.Windows.Forms.Label()
        Me.txtIntGamma = New System.Windows.Forms.TextBox()
        Me.txtIntMax = New System.Windows.Forms.TextBox()
        Me.Label99 = New System.Windows.Forms.Label()
        Me.txtIntMin = New System.Windows.Forms.TextBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.Panel13 = New System.Windows.Forms.Panel()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.chkMeasureFound = New System.Windows.Forms.CheckBox()
        Me.butClearMeasure = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cboPointUnits = New System.Windows.Forms.ComboBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.cboLengthUnit = New System.Windows.Forms.ComboBox()
        Me.TabPage10 = New System.Windows.Forms.TabPage()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.LinkCopy2 = New System.Windows.Forms.LinkLabel()
        Me.txtURLParameters = New System.Windows.Forms.TextBox()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.butUpdateParametersLink = New System.Windows.Forms.Button()
        Me.linkPasteTarget = New System.Windows.Forms.LinkLabel()
        Me.linkPastePosition = New System.Windows.Forms.LinkLabel()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.txtCamTarget = New System.Windows.Forms.TextBox()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.txtCamPosition = New System.Windows.Forms.TextBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.linklabelImportAnno = New System.Windows.Forms.LinkLabel()
        Me.butSaveAnnotations = New System.Windows.Forms.Button()
        Me.Button19 = New System.Windows.Forms.Button()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.butEditAnno = New System.Windows.Forms.Button()
        Me.butDeleteAnno = New System.Windows.Forms.Button()
        Me.butAddAnno = New System.Windows.Forms.Button()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.lsvPointClouds = New System.Windows.Forms.ListView()
        Me.ColumnHeader17 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader18 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.txtPointCloudList = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.metaDateTime = New System.Windows.Forms.TextBox()
        Me.txtPoints = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.cboSource = New System.Windows.Forms.ComboBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.txtProjection = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtLongitude = New System.Windows.Forms.TextBox()
        Me.txtLatitude = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TabPage9 = New System.Windows.Forms.TabPage()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txtVert = New System.Windows.Forms.TextBox()
        Me.txtHor = New System.Windows.Forms.TextBox()
        Me.txtDetails = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.cboMetaMethod = New System.Windows.Forms.ComboBox()
        Me.cboMetaBy = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cboProj4 = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cboInFile = New System.Windows.Forms.ComboBox()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.labRunning = New System.Windows.Forms.Label()
        Me.butPreview = New System.Windows.Forms.Button()
        Me.butGetFeatures = New System.Windows.Forms.Button()
        Me.txtFolder = New System.Windows.Forms.TextBox()
        Me.Panel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox8.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.Panel13.SuspendLayout()
        Me.TabPage10.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.TabPage9.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.butUSB)
        Me.Panel1.Controls.Add(Me.butDelete)
        Me.Panel1.Controls.Add(Me.chkFolder)
        Me.Panel1.Controls.Add(Me.TextBox1)
        Me.Panel1.Controls.Add(Me.CheckBox1)
        Me.Panel1.Controls.Add(Me.butSave)
        Me.Panel1.Controls.Add(Me.TabControl1)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.cboProj4)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.cboInFile)
        Me.Panel1.Controls.Add(Me.LinkLabel1)
        Me.Panel1.Controls.Add(Me.labRunning)
        Me.Panel1.Controls.Add(Me.butPreview)
        Me.Panel1.Controls.Add(Me.butGetFeatures)
        Me.Panel1.Controls.Add(Me.txtFolder)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(645, 509)
        Me.Panel1.TabIndex = 4
        '
        'butUSB
        '
        Me.butUSB.Location = New System.Drawing.Point(418, 149)
        Me.butUSB.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.butUSB.Name = "butUSB"
        Me.butUSB.Size = New System.Drawing.Size(88, 26)
        Me.butUSB.TabIndex = 112
        Me.butUSB.Text = "USB"
        Me.butUSB.UseVisualStyleBackColor = True
        '
        'butDelete
        '
        Me.butDelete.Enabled = False
        Me.butDelete.Location = New System.Drawing.Point(324, 149)
        Me.butDelete.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.butDelete.Name = "butDelete"
        Me.butDelete.Size = New System.Drawing.Size(88, 26)
        Me.butDelete.TabIndex = 111
        Me.butDelete.Text = "Delete"
        Me.butDelete.UseVisualStyleBackColor = True
        '
        'chkFolder
        '
        Me.chkFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkFolder.AutoSize = True
        Me.chkFolder.Location = New System.Drawing.Point(191, 15)
        Me.chkFolder.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.chkFolder.Name = "chkFolder"
        Me.chkFolder.Size = New System.Drawing.Size(79, 24)
        Me.chkFolder.TabIndex = 109
        Me.chkFolder.Text = "Folders"
        Me.chkFolder.UseVisualStyleBackColor = True
        Me.chkFolder.Visible = False
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.Location = New System.Drawing.Point(524, 13)
        Me.TextBox1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(89, 27)
        Me.TextBox1.TabIndex = 108
        Me.TextBox1.Text = "500000"
        Me.TextBox1.Visible = False
        '
        'CheckBox1
        '
        Me.CheckBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(444, 15)
        Me.CheckBox1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(82, 24)
        Me.CheckBox1.TabIndex = 107
        Me.CheckBox1.Text = "Preview"
        Me.CheckBox1.UseVisualStyleBackColor = True
        Me.CheckBox1.Visible = False
        '
        'butSave
        '
        Me.butSave.Enabled = False
        Me.butSave.Location = New System.Drawing.Point(230, 149)
        Me.butSave.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.butSave.Name = "butSave"
        Me.butSave.Size = New System.Drawing.Size(88, 26)
        Me.butSave.TabIndex = 106
        Me.butSave.Text = "Save"
        Me.butSave.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage10)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage7)
        Me.TabControl1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(16, 184)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(621, 321)
        Me.TabControl1.TabIndex = 105
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.butImportPublish)
        Me.TabPage6.Controls.Add(Me.labPoints)
        Me.TabPage6.Controls.Add(Me.txtFileFolder)
        Me.TabPage6.Controls.Add(Me.txtBoxName)
        Me.TabPage6.Controls.Add(Me.butImportCreate)
        Me.TabPage6.Controls.Add(Me.Label3)
        Me.TabPage6.Controls.Add(Me.Button1)
        Me.TabPage6.Location = New System.Drawing.Point(4, 29)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(613, 288)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "Import"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'butImportPublish
        '
        Me.butImportPublish.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.butImportPublish.Enabled = False
        Me.butImportPublish.Location = New System.Drawing.Point(244, 169)
        Me.butImportPublish.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.butImportPublish.Name = "butImportPublish"
        Me.butImportPublish.Size = New System.Drawing.Size(220, 43)
        Me.butImportPublish.TabIndex = 117
        Me.butImportPublish.Text = "Import - Auto Publish"
        Me.butImportPublish.UseVisualStyleBackColor = True
        '
        'labPoints
        '
        Me.labPoints.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.labPoints.AutoSize = True
        Me.labPoints.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.labPoints.Location = New System.Drawing.Point(230, 249)
        Me.labPoints.Name = "labPoints"
        Me.labPoints.Size = New System.Drawing.Size(111, 20)
        Me.labPoints.TabIndex = 116
        Me.labPoints.Text = "Files: 0 Points: 0"
        Me.labPoints.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtFileFolder
        '
        Me.txtFileFolder.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.txtFileFolder.Location = New System.Drawing.Point(42, 219)
        Me.txtFileFolder.Name = "txtFileFolder"
        Me.txtFileFolder.ReadOnly = True
        Me.txtFileFolder.Size = New System.Drawing.Size(524, 27)
        Me.txtFileFolder.TabIndex = 115
        '
        'txtBoxName
        '
        Me.txtBoxName.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.txtBoxName.Location = New System.Drawing.Point(118, 135)
        Me.txtBoxName.Name = "txtBoxName"
        Me.txtBoxName.Size = New System.Drawing.Size(346, 27)
        Me.txtBoxName.TabIndex = 113
        '
        'butImportCreate
        '
        Me.butImportCreate.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.butImportCreate.Enabled = False
        Me.butImportCreate.Location = New System.Drawing.Point(118, 169)
        Me.butImportCreate.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.butImportCreate.Name = "butImportCreate"
        Me.butImportCreate.Size = New System.Drawing.Size(120, 43)
        Me.butImportCreate.TabIndex = 112
        Me.butImportCreate.Text = "Import "
        Me.butImportCreate.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AllowDrop = True
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.Label3.BackColor = System.Drawing.Color.PaleGreen
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Location = New System.Drawing.Point(118, 67)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(346, 55)
        Me.Label3.TabIndex = 111
        Me.Label3.Text = "Drag Drop"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button1
        '
        Me.Button1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Button1.Location = New System.Drawing.Point(234, 19)
        Me.Button1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(109, 44)
        Me.Button1.TabIndex = 110
        Me.Button1.Text = "Browse File"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox11)
        Me.TabPage1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPage1.Location = New System.Drawing.Point(4, 29)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TabPage1.Size = New System.Drawing.Size(613, 288)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Main"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'GroupBox11
        '
        Me.GroupBox11.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.GroupBox11.Controls.Add(Me.cboPointCloud)
        Me.GroupBox11.Controls.Add(Me.Label11)
        Me.GroupBox11.Controls.Add(Me.Label105)
        Me.GroupBox11.Controls.Add(Me.cboSizeType)
        Me.GroupBox11.Controls.Add(Me.Label92)
        Me.GroupBox11.Controls.Add(Me.txtEDLStrength)
        Me.GroupBox11.Controls.Add(Me.cboColorType)
        Me.GroupBox11.Controls.Add(Me.Label93)
        Me.GroupBox11.Controls.Add(Me.Label9)
        Me.GroupBox11.Controls.Add(Me.txtEDLRadius)
        Me.GroupBox11.Controls.Add(Me.Label10)
        Me.GroupBox11.Controls.Add(Me.NumericUpDown1)
        Me.GroupBox11.Controls.Add(Me.Label97)
        Me.GroupBox11.Controls.Add(Me.Label12)
        Me.GroupBox11.Controls.Add(Me.cboMatGradient)
        Me.GroupBox11.Controls.Add(Me.txtDocName)
        Me.GroupBox11.Controls.Add(Me.txtPointSize)
        Me.GroupBox11.Controls.Add(Me.chkEDL)
        Me.GroupBox11.Controls.Add(Me.cboPointBudget)
        Me.GroupBox11.Controls.Add(Me.txtHtMax)
        Me.GroupBox11.Controls.Add(Me.Label1)
        Me.GroupBox11.Controls.Add(Me.Label40)
        Me.GroupBox11.Controls.Add(Me.cboBackground)
        Me.GroupBox11.Controls.Add(Me.txtHtMin)
        Me.GroupBox11.Controls.Add(Me.Label6)
        Me.GroupBox11.Controls.Add(Me.Label31)
        Me.GroupBox11.Controls.Add(Me.Label2)
        Me.GroupBox11.Controls.Add(Me.txtDocDesc)
        Me.GroupBox11.Controls.Add(Me.Label13)
        Me.GroupBox11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox11.Location = New System.Drawing.Point(64, 8)
        Me.GroupBox11.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox11.Size = New System.Drawing.Size(471, 272)
        Me.GroupBox11.TabIndex = 104
        Me.GroupBox11.TabStop = False
        '
        'cboPointCloud
        '
        Me.cboPointCloud.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPointCloud.FormattingEnabled = True
        Me.cboPointCloud.Items.AddRange(New Object() {"gradient"})
        Me.cboPointCloud.Location = New System.Drawing.Point(110, 18)
        Me.cboPointCloud.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cboPointCloud.Name = "cboPointCloud"
        Me.cboPointCloud.Size = New System.Drawing.Size(354, 26)
        Me.cboPointCloud.TabIndex = 35
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(28, 216)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(77, 18)
        Me.Label11.TabIndex = 17
        Me.Label11.Text = "Size Type:"
        '
        'Label105
        '
        Me.Label105.AutoSize = True
        Me.Label105.Location = New System.Drawing.Point(354, 153)
        Me.Label105.Name = "Label105"
        Me.Label105.Size = New System.Drawing.Size(36, 18)
        Me.Label105.TabIndex = 101
        Me.Label105.Text = "Max"
        '
        'cboSizeType
        '
        Me.cboSizeType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSizeType.FormattingEnabled = True
        Me.cboSizeType.Items.AddRange(New Object() {"FIXED", "ADAPTIVE"})
        Me.cboSizeType.Location = New System.Drawing.Point(109, 213)
        Me.cboSizeType.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cboSizeType.Name = "cboSizeType"
        Me.cboSizeType.Size = New System.Drawing.Size(148, 26)
        Me.cboSizeType.TabIndex = 18
        '
        'Label92
        '
        Me.Label92.AutoSize = True
        Me.Label92.Location = New System.Drawing.Point(396, 216)
        Me.Label92.Name = "Label92"
        Me.Label92.Size = New System.Drawing.Size(23, 18)
        Me.Label92.TabIndex = 96
        Me.Label92.Text = "R:"
        '
        'txtEDLStrength
        '
        Me.txtEDLStrength.Location = New System.Drawing.Point(349, 213)
        Me.txtEDLStrength.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtEDLStrength.Name = "txtEDLStrength"
        Me.txtEDLStrength.Size = New System.Drawing.Size(41, 24)
        Me.txtEDLStrength.TabIndex = 93
        Me.txtEDLStrength.Text = ".4"
        '
        'cboColorType
        '
        Me.cboColorType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboColorType.FormattingEnabled = True
        Me.cboColorType.Items.AddRange(New Object() {"RGB", "HEIGHT", "CLASSIFICATION", "RGB_HEIGHT", "INTENSITY", "COLOR:PURPLE", "COLOR:RED", "COLOR:BLUE", "COLOR:WHITE", "COLOR:GREEN", "COLOR:YELLOW", "COLOR:BLACK"})
        Me.cboColorType.Location = New System.Drawing.Point(110, 180)
        Me.cboColorType.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cboColorType.Name = "cboColorType"
        Me.cboColorType.Size = New System.Drawing.Size(148, 26)
        Me.cboColorType.TabIndex = 16
        '
        'Label93
        '
        Me.Label93.AutoSize = True
        Me.Label93.Location = New System.Drawing.Point(331, 216)
        Me.Label93.Name = "Label93"
        Me.Label93.Size = New System.Drawing.Size(22, 18)
        Me.Label93.TabIndex = 94
        Me.Label93.Text = "S:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(354, 121)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(42, 18)
        Me.Label9.TabIndex = 13
        Me.Label9.Text = "FOV:"
        '
        'txtEDLRadius
        '
        Me.txtEDLRadius.Location = New System.Drawing.Point(420, 213)
        Me.txtEDLRadius.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtEDLRadius.Name = "txtEDLRadius"
        Me.txtEDLRadius.Size = New System.Drawing.Size(41, 24)
        Me.txtEDLRadius.TabIndex = 95
        Me.txtEDLRadius.Text = "2.0"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(18, 183)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(85, 18)
        Me.Label10.TabIndex = 15
        Me.Label10.Text = "Color Type:"
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(399, 118)
        Me.NumericUpDown1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.NumericUpDown1.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(62, 24)
        Me.NumericUpDown1.TabIndex = 12
        Me.NumericUpDown1.Value = New Decimal(New Integer() {60, 0, 0, 0})
        '
        'Label97
        '
        Me.Label97.AutoSize = True
        Me.Label97.Location = New System.Drawing.Point(265, 183)
        Me.Label97.Name = "Label97"
        Me.Label97.Size = New System.Drawing.Size(45, 18)
        Me.Label97.TabIndex = 98
        Me.Label97.Text = "Grad:"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(265, 120)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(41, 18)
        Me.Label12.TabIndex = 20
        Me.Label12.Text = "Size:"
        '
        'cboMatGradient
        '
        Me.cboMatGradient.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMatGradient.FormattingEnabled = True
        Me.cboMatGradient.Items.AddRange(New Object() {"GRAYSCALE", "RAINBOW", "SPECTRAL", "PLASMA", "YELLOW_GREEN", "VIRIDIS", "INFERNO"})
        Me.cboMatGradient.Location = New System.Drawing.Point(308, 180)
        Me.cboMatGradient.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cboMatGradient.Name = "cboMatGradient"
        Me.cboMatGradient.Size = New System.Drawing.Size(153, 26)
        Me.cboMatGradient.TabIndex = 97
        '
        'txtDocName
        '
        Me.txtDocName.Location = New System.Drawing.Point(111, 51)
        Me.txtDocName.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtDocName.Name = "txtDocName"
        Me.txtDocName.ReadOnly = True
        Me.txtDocName.Size = New System.Drawing.Size(354, 24)
        Me.txtDocName.TabIndex = 23
        '
        'txtPointSize
        '
        Me.txtPointSize.Location = New System.Drawing.Point(308, 117)
        Me.txtPointSize.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtPointSize.Name = "txtPointSize"
        Me.txtPointSize.Size = New System.Drawing.Size(35, 24)
        Me.txtPointSize.TabIndex = 40
        Me.txtPointSize.Text = "1"
        '
        'chkEDL
        '
        Me.chkEDL.AutoSize = True
        Me.chkEDL.Checked = True
        Me.chkEDL.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEDL.Location = New System.Drawing.Point(269, 215)
        Me.chkEDL.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.chkEDL.Name = "chkEDL"
        Me.chkEDL.Size = New System.Drawing.Size(59, 22)
        Me.chkEDL.TabIndex = 14
        Me.chkEDL.Text = "EDL"
        Me.chkEDL.UseVisualStyleBackColor = True
        '
        'cboPointBudget
        '
        Me.cboPointBudget.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPointBudget.FormattingEnabled = True
        Me.cboPointBudget.Items.AddRange(New Object() {"1*1000*1000", "2*1000*1000", "3*1000*1000", "4*1000*1000", "5*1000*1000", "10*1000*1000", "15*1000*1000", "20*1000*1000"})
        Me.cboPointBudget.Location = New System.Drawing.Point(111, 150)
        Me.cboPointBudget.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cboPointBudget.Name = "cboPointBudget"
        Me.cboPointBudget.Size = New System.Drawing.Size(147, 26)
        Me.cboPointBudget.TabIndex = 11
        '
        'txtHtMax
        '
        Me.txtHtMax.Location = New System.Drawing.Point(396, 150)
        Me.txtHtMax.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtHtMax.Name = "txtHtMax"
        Me.txtHtMax.Size = New System.Drawing.Size(65, 24)
        Me.txtHtMax.TabIndex = 39
        Me.txtHtMax.Text = "10000"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 152)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 18)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Point Budget:"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(266, 152)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(32, 18)
        Me.Label40.TabIndex = 38
        Me.Label40.Text = "Min"
        '
        'cboBackground
        '
        Me.cboBackground.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBackground.FormattingEnabled = True
        Me.cboBackground.Items.AddRange(New Object() {"gradient", "black", "white"})
        Me.cboBackground.Location = New System.Drawing.Point(110, 117)
        Me.cboBackground.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cboBackground.Name = "cboBackground"
        Me.cboBackground.Size = New System.Drawing.Size(147, 26)
        Me.cboBackground.TabIndex = 7
        '
        'txtHtMin
        '
        Me.txtHtMin.Location = New System.Drawing.Point(308, 150)
        Me.txtHtMin.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtHtMin.Name = "txtHtMin"
        Me.txtHtMin.Size = New System.Drawing.Size(45, 24)
        Me.txtHtMin.TabIndex = 37
        Me.txtHtMin.Text = "0"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(10, 120)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(92, 18)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "Background:"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(10, 22)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(89, 18)
        Me.Label31.TabIndex = 36
        Me.Label31.Text = "Point Cloud:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(23, 89)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(39, 18)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Title:"
        '
        'txtDocDesc
        '
        Me.txtDocDesc.Location = New System.Drawing.Point(111, 84)
        Me.txtDocDesc.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtDocDesc.Name = "txtDocDesc"
        Me.txtDocDesc.Size = New System.Drawing.Size(353, 24)
        Me.txtDocDesc.TabIndex = 4
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(10, 55)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(84, 18)
        Me.Label13.TabIndex = 24
        Me.Label13.Text = "Doc Name:"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox9)
        Me.TabPage2.Controls.Add(Me.GroupBox8)
        Me.TabPage2.Location = New System.Drawing.Point(4, 29)
        Me.TabPage2.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TabPage2.Size = New System.Drawing.Size(562, 293)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "RGB - Intensity"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GroupBox9
        '
        Me.GroupBox9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.GroupBox9.Controls.Add(Me.txtBrightness)
        Me.GroupBox9.Controls.Add(Me.Label19)
        Me.GroupBox9.Controls.Add(Me.NumericUpDown3)
        Me.GroupBox9.Controls.Add(Me.txtGamma)
        Me.GroupBox9.Controls.Add(Me.Label80)
        Me.GroupBox9.Controls.Add(Me.Label79)
        Me.GroupBox9.Controls.Add(Me.txtContrast)
        Me.GroupBox9.Controls.Add(Me.Label81)
        Me.GroupBox9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox9.Location = New System.Drawing.Point(80, 156)
        Me.GroupBox9.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox9.Size = New System.Drawing.Size(362, 113)
        Me.GroupBox9.TabIndex = 102
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "RGB"
        '
        'txtBrightness
        '
        Me.txtBrightness.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtBrightness.Location = New System.Drawing.Point(122, 67)
        Me.txtBrightness.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtBrightness.Name = "txtBrightness"
        Me.txtBrightness.Size = New System.Drawing.Size(47, 24)
        Me.txtBrightness.TabIndex = 50
        Me.txtBrightness.Text = "0"
        '
        'Label19
        '
        Me.Label19.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(198, 28)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(62, 18)
        Me.Label19.TabIndex = 33
        Me.Label19.Text = "Opacity:"
        '
        'NumericUpDown3
        '
        Me.NumericUpDown3.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.NumericUpDown3.Location = New System.Drawing.Point(267, 26)
        Me.NumericUpDown3.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.NumericUpDown3.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown3.Name = "NumericUpDown3"
        Me.NumericUpDown3.Size = New System.Drawing.Size(55, 24)
        Me.NumericUpDown3.TabIndex = 34
        Me.NumericUpDown3.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'txtGamma
        '
        Me.txtGamma.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtGamma.Location = New System.Drawing.Point(122, 26)
        Me.txtGamma.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtGamma.Name = "txtGamma"
        Me.txtGamma.Size = New System.Drawing.Size(47, 24)
        Me.txtGamma.TabIndex = 48
        Me.txtGamma.Text = "1"
        '
        'Label80
        '
        Me.Label80.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label80.AutoSize = True
        Me.Label80.Font = New System.Drawing.Font("Segoe UI", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label80.Location = New System.Drawing.Point(41, 28)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(60, 19)
        Me.Label80.TabIndex = 49
        Me.Label80.Text = "Gamma:"
        '
        'Label79
        '
        Me.Label79.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label79.AutoSize = True
        Me.Label79.Location = New System.Drawing.Point(41, 71)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(50, 18)
        Me.Label79.TabIndex = 51
        Me.Label79.Text = "Bright:"
        '
        'txtContrast
        '
        Me.txtContrast.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtContrast.Location = New System.Drawing.Point(267, 68)
        Me.txtContrast.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtContrast.Name = "txtContrast"
        Me.txtContrast.Size = New System.Drawing.Size(55, 24)
        Me.txtContrast.TabIndex = 52
        Me.txtContrast.Text = "0"
        '
        'Label81
        '
        Me.Label81.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label81.AutoSize = True
        Me.Label81.Location = New System.Drawing.Point(196, 70)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(69, 18)
        Me.Label81.TabIndex = 53
        Me.Label81.Text = "Contrast:"
        '
        'GroupBox8
        '
        Me.GroupBox8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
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
        Me.GroupBox8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox8.Location = New System.Drawing.Point(80, 17)
        Me.GroupBox8.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox8.Size = New System.Drawing.Size(362, 132)
        Me.GroupBox8.TabIndex = 101
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Intensity"
        '
        'Label104
        '
        Me.Label104.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label104.AutoSize = True
        Me.Label104.Location = New System.Drawing.Point(224, 32)
        Me.Label104.Name = "Label104"
        Me.Label104.Size = New System.Drawing.Size(36, 18)
        Me.Label104.TabIndex = 62
        Me.Label104.Text = "Max"
        '
        'Label100
        '
        Me.Label100.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label100.AutoSize = True
        Me.Label100.Location = New System.Drawing.Point(194, 65)
        Me.Label100.Name = "Label100"
        Me.Label100.Size = New System.Drawing.Size(69, 18)
        Me.Label100.TabIndex = 61
        Me.Label100.Text = "Contrast:"
        '
        'txtintContrast
        '
        Me.txtintContrast.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtintContrast.Location = New System.Drawing.Point(267, 62)
        Me.txtintContrast.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtintContrast.Name = "txtintContrast"
        Me.txtintContrast.Size = New System.Drawing.Size(55, 24)
        Me.txtintContrast.TabIndex = 60
        Me.txtintContrast.Text = "0"
        '
        'Label101
        '
        Me.Label101.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label101.AutoSize = True
        Me.Label101.Location = New System.Drawing.Point(41, 93)
        Me.Label101.Name = "Label101"
        Me.Label101.Size = New System.Drawing.Size(50, 18)
        Me.Label101.TabIndex = 59
        Me.Label101.Text = "Bright:"
        '
        'txtIntBrightness
        '
        Me.txtIntBrightness.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtIntBrightness.Location = New System.Drawing.Point(122, 89)
        Me.txtIntBrightness.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtIntBrightness.Name = "txtIntBrightness"
        Me.txtIntBrightness.Size = New System.Drawing.Size(47, 24)
        Me.txtIntBrightness.TabIndex = 58
        Me.txtIntBrightness.Text = "0"
        '
        'Label102
        '
        Me.Label102.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label102.AutoSize = True
        Me.Label102.Location = New System.Drawing.Point(37, 61)
        Me.Label102.Name = "Label102"
        Me.Label102.Size = New System.Drawing.Size(66, 18)
        Me.Label102.TabIndex = 57
        Me.Label102.Text = "Gamma:"
        '
        'txtIntGamma
        '
        Me.txtIntGamma.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtIntGamma.Location = New System.Drawing.Point(122, 58)
        Me.txtIntGamma.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtIntGamma.Name = "txtIntGamma"
        Me.txtIntGamma.Size = New System.Drawing.Size(47, 24)
        Me.txtIntGamma.TabIndex = 56
        Me.txtIntGamma.Text = "1"
        '
        'txtIntMax
        '
        Me.txtIntMax.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtIntMax.Location = New System.Drawing.Point(267, 29)
        Me.txtIntMax.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtIntMax.Name = "txtIntMax"
        Me.txtIntMax.Size = New System.Drawing.Size(55, 24)
        Me.txtIntMax.TabIndex = 42
        Me.txtIntMax.Text = "64000"
        '
        'Label99
        '
        Me.Label99.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label99.AutoSize = True
        Me.Label99.Location = New System.Drawing.Point(41, 31)
        Me.Label99.Name = "Label99"
        Me.Label99.Size = New System.Drawing.Size(32, 18)
        Me.Label99.TabIndex = 41
        Me.Label99.Text = "Min"
        '
        'txtIntMin
        '
        Me.txtIntMin.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtIntMin.Location = New System.Drawing.Point(123, 27)
        Me.txtIntMin.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtIntMin.Name = "txtIntMin"
        Me.txtIntMin.Size = New System.Drawing.Size(47, 24)
        Me.txtIntMin.TabIndex = 40
        Me.txtIntMin.Text = "0"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GroupBox10)
        Me.TabPage3.Location = New System.Drawing.Point(4, 29)
        Me.TabPage3.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(562, 293)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Units / Meas"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'GroupBox10
        '
        Me.GroupBox10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.GroupBox10.Controls.Add(Me.Panel13)
        Me.GroupBox10.Controls.Add(Me.chkMeasureFound)
        Me.GroupBox10.Controls.Add(Me.butClearMeasure)
        Me.GroupBox10.Controls.Add(Me.Label7)
        Me.GroupBox10.Controls.Add(Me.cboPointUnits)
        Me.GroupBox10.Controls.Add(Me.Label54)
        Me.GroupBox10.Controls.Add(Me.cboLengthUnit)
        Me.GroupBox10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox10.Location = New System.Drawing.Point(57, 37)
        Me.GroupBox10.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox10.Size = New System.Drawing.Size(437, 225)
        Me.GroupBox10.TabIndex = 103
        Me.GroupBox10.TabStop = False
        '
        'Panel13
        '
        Me.Panel13.AllowDrop = True
        Me.Panel13.BackColor = System.Drawing.Color.YellowGreen
        Me.Panel13.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel13.Controls.Add(Me.Label24)
        Me.Panel13.Location = New System.Drawing.Point(247, 70)
        Me.Panel13.Name = "Panel13"
        Me.Panel13.Size = New System.Drawing.Size(123, 50)
        Me.Panel13.TabIndex = 101
        '
        'Label24
        '
        Me.Label24.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(11, 11)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(103, 18)
        Me.Label24.TabIndex = 0
        Me.Label24.Text = "Drop Measure"
        '
        'chkMeasureFound
        '
        Me.chkMeasureFound.AutoSize = True
        Me.chkMeasureFound.Location = New System.Drawing.Point(263, 126)
        Me.chkMeasureFound.Name = "chkMeasureFound"
        Me.chkMeasureFound.Size = New System.Drawing.Size(72, 22)
        Me.chkMeasureFound.TabIndex = 102
        Me.chkMeasureFound.Text = "Found"
        Me.chkMeasureFound.UseVisualStyleBackColor = True
        '
        'butClearMeasure
        '
        Me.butClearMeasure.Location = New System.Drawing.Point(247, 37)
        Me.butClearMeasure.Name = "butClearMeasure"
        Me.butClearMeasure.Size = New System.Drawing.Size(123, 30)
        Me.butClearMeasure.TabIndex = 103
        Me.butClearMeasure.TabStop = False
        Me.butClearMeasure.Text = "Clear Measure"
        Me.butClearMeasure.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(16, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 18)
        Me.Label7.TabIndex = 97
        Me.Label7.Text = "Display"
        '
        'cboPointUnits
        '
        Me.cboPointUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPointUnits.FormattingEnabled = True
        Me.cboPointUnits.Items.AddRange(New Object() {"ft", "m"})
        Me.cboPointUnits.Location = New System.Drawing.Point(19, 95)
        Me.cboPointUnits.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cboPointUnits.Name = "cboPointUnits"
        Me.cboPointUnits.Size = New System.Drawing.Size(186, 26)
        Me.cboPointUnits.TabIndex = 100
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(14, 70)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(89, 18)
        Me.Label54.TabIndex = 99
        Me.Label54.Text = "Cloud Units:"
        '
        'cboLengthUnit
        '
        Me.cboLengthUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLengthUnit.FormattingEnabled = True
        Me.cboLengthUnit.Items.AddRange(New Object() {"ft", "m"})
        Me.cboLengthUnit.Location = New System.Drawing.Point(19, 38)
        Me.cboLengthUnit.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cboLengthUnit.Name = "cboLengthUnit"
        Me.cboLengthUnit.Size = New System.Drawing.Size(186, 26)
        Me.cboLengthUnit.TabIndex = 98
        '
        'TabPage10
        '
        Me.TabPage10.Controls.Add(Me.Label61)
        Me.TabPage10.Controls.Add(Me.LinkCopy2)
        Me.TabPage10.Controls.Add(Me.txtURLParameters)
        Me.TabPage10.Controls.Add(Me.Label60)
        Me.TabPage10.Controls.Add(Me.butUpdateParametersLink)
        Me.TabPage10.Controls.Add(Me.linkPasteTarget)
        Me.TabPage10.Controls.Add(Me.linkPastePosition)
        Me.TabPage10.Controls.Add(Me.Label58)
        Me.TabPage10.Controls.Add(Me.txtCamTarget)
        Me.TabPage10.Controls.Add(Me.Label59)
        Me.TabPage10.Controls.Add(Me.txtCamPosition)
        Me.TabPage10.Location = New System.Drawing.Point(4, 29)
        Me.TabPage10.Name = "TabPage10"
        Me.TabPage10.Size = New System.Drawing.Size(562, 293)
        Me.TabPage10.TabIndex = 7
        Me.TabPage10.Text = "Camera"
        Me.TabPage10.UseVisualStyleBackColor = True
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Location = New System.Drawing.Point(20, 195)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(387, 40)
        Me.Label61.TabIndex = 84
        Me.Label61.Text = "Note: document must have default camera and target set" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "for URL to work proper" &
    "ly."
        '
        'LinkCopy2
        '
        Me.LinkCopy2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinkCopy2.AutoSize = True
        Me.LinkCopy2.Location = New System.Drawing.Point(413, 195)
        Me.LinkCopy2.Name = "LinkCopy2"
        Me.LinkCopy2.Size = New System.Drawing.Size(131, 20)
        Me.LinkCopy2.TabIndex = 83
        Me.LinkCopy2.TabStop = True
        Me.LinkCopy2.Text = "Copy to Clipboard"
        '
        'txtURLParameters
        '
        Me.txtURLParameters.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtURLParameters.Location = New System.Drawing.Point(22, 165)
        Me.txtURLParameters.Name = "txtURLParameters"
        Me.txtURLParameters.ReadOnly = True
        Me.txtURLParameters.Size = New System.Drawing.Size(522, 27)
        Me.txtURLParameters.TabIndex = 82
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Location = New System.Drawing.Point(20, 143)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(139, 20)
        Me.Label60.TabIndex = 81
        Me.Label60.Text = "3D Link Parameters "
        '
        'butUpdateParametersLink
        '
        Me.butUpdateParametersLink.Location = New System.Drawing.Point(104, 99)
        Me.butUpdateParametersLink.Name = "butUpdateParametersLink"
        Me.butUpdateParametersLink.Size = New System.Drawing.Size(239, 34)
        Me.butUpdateParametersLink.TabIndex = 80
        Me.butUpdateParametersLink.Text = "Update Parameters Link"
        Me.butUpdateParametersLink.UseVisualStyleBackColor = True
        '
        'linkPasteTarget
        '
        Me.linkPasteTarget.AutoSize = True
        Me.linkPasteTarget.Location = New System.Drawing.Point(349, 69)
        Me.linkPasteTarget.Name = "linkPasteTarget"
        Me.linkPasteTarget.Size = New System.Drawing.Size(76, 20)
        Me.linkPasteTarget.TabIndex = 79
        Me.linkPasteTarget.TabStop = True
        Me.linkPasteTarget.Text = "Paste (1.6)"
        '
        'linkPastePosition
        '
        Me.linkPastePosition.AutoSize = True
        Me.linkPastePosition.Location = New System.Drawing.Point(349, 34)
        Me.linkPastePosition.Name = "linkPastePosition"
        Me.linkPastePosition.Size = New System.Drawing.Size(76, 20)
        Me.linkPastePosition.TabIndex = 78
        Me.linkPastePosition.TabStop = True
        Me.linkPastePosition.Text = "Paste (1.6)"
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(38, 69)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(53, 20)
        Me.Label58.TabIndex = 77
        Me.Label58.Text = "Target:"
        '
        'txtCamTarget
        '
        Me.txtCamTarget.Location = New System.Drawing.Point(104, 66)
        Me.txtCamTarget.Name = "txtCamTarget"
        Me.txtCamTarget.ReadOnly = True
        Me.txtCamTarget.Size = New System.Drawing.Size(239, 27)
        Me.txtCamTarget.TabIndex = 76
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Location = New System.Drawing.Point(38, 34)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(60, 20)
        Me.Label59.TabIndex = 75
        Me.Label59.Text = "Postion:"
        '
        'txtCamPosition
        '
        Me.txtCamPosition.Location = New System.Drawing.Point(104, 31)
        Me.txtCamPosition.Name = "txtCamPosition"
        Me.txtCamPosition.ReadOnly = True
        Me.txtCamPosition.Size = New System.Drawing.Size(239, 27)
        Me.txtCamPosition.TabIndex = 74
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.Panel4)
        Me.TabPage4.Location = New System.Drawing.Point(4, 29)
        Me.TabPage4.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(562, 293)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Anno"
        Me.TabPage4.UseVisualStyleBackColor = True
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
        Me.Panel4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(562, 293)
        Me.Panel4.TabIndex = 37
        '
        'linklabelImportAnno
        '
        Me.linklabelImportAnno.AutoSize = True
        Me.linklabelImportAnno.Location = New System.Drawing.Point(299, 25)
        Me.linklabelImportAnno.Name = "linklabelImportAnno"
        Me.linklabelImportAnno.Size = New System.Drawing.Size(145, 18)
        Me.linklabelImportAnno.TabIndex = 38
        Me.linklabelImportAnno.TabStop = True
        Me.linklabelImportAnno.Text = "Import Saved Anno..."
        '
        'butSaveAnnotations
        '
        Me.butSaveAnnotations.AutoSize = True
        Me.butSaveAnnotations.Image = CType(resources.GetObject("butSaveAnnotations.Image"), System.Drawing.Image)
        Me.butSaveAnnotations.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.butSaveAnnotations.Location = New System.Drawing.Point(213, 14)
        Me.butSaveAnnotations.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.butSaveAnnotations.Name = "butSaveAnnotations"
        Me.butSaveAnnotations.Size = New System.Drawing.Size(80, 38)
        Me.butSaveAnnotations.TabIndex = 37
        Me.butSaveAnnotations.Text = "Save"
        Me.butSaveAnnotations.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.butSaveAnnotations.UseVisualStyleBackColor = True
        '
        'Button19
        '
        Me.Button19.Location = New System.Drawing.Point(485, 25)
        Me.Button19.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(61, 34)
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
        Me.DataGridView1.Location = New System.Drawing.Point(17, 60)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(523, 215)
        Me.DataGridView1.TabIndex = 32
        '
        'butEditAnno
        '
        Me.butEditAnno.AutoSize = True
        Me.butEditAnno.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.butEditAnno.Font = New System.Drawing.Font("Segoe UI", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butEditAnno.Image = CType(resources.GetObject("butEditAnno.Image"), System.Drawing.Image)
        Me.butEditAnno.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.butEditAnno.Location = New System.Drawing.Point(70, 14)
        Me.butEditAnno.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.butEditAnno.Name = "butEditAnno"
        Me.butEditAnno.Size = New System.Drawing.Size(43, 38)
        Me.butEditAnno.TabIndex = 35
        Me.butEditAnno.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.butEditAnno.UseVisualStyleBackColor = True
        '
        'butDeleteAnno
        '
        Me.butDeleteAnno.AutoSize = True
        Me.butDeleteAnno.Font = New System.Drawing.Font("Segoe UI", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butDeleteAnno.Image = CType(resources.GetObject("butDeleteAnno.Image"), System.Drawing.Image)
        Me.butDeleteAnno.Location = New System.Drawing.Point(144, 14)
        Me.butDeleteAnno.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.butDeleteAnno.Name = "butDeleteAnno"
        Me.butDeleteAnno.Size = New System.Drawing.Size(43, 38)
        Me.butDeleteAnno.TabIndex = 34
        Me.butDeleteAnno.UseVisualStyleBackColor = True
        '
        'butAddAnno
        '
        Me.butAddAnno.AutoSize = True
        Me.butAddAnno.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.butAddAnno.Font = New System.Drawing.Font("Segoe UI", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butAddAnno.Image = CType(resources.GetObject("butAddAnno.Image"), System.Drawing.Image)
        Me.butAddAnno.Location = New System.Drawing.Point(17, 14)
        Me.butAddAnno.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.butAddAnno.Name = "butAddAnno"
        Me.butAddAnno.Size = New System.Drawing.Size(43, 38)
        Me.butAddAnno.TabIndex = 33
        Me.butAddAnno.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.butAddAnno.UseVisualStyleBackColor = True
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.lsvPointClouds)
        Me.TabPage5.Controls.Add(Me.txtPointCloudList)
        Me.TabPage5.Controls.Add(Me.Label33)
        Me.TabPage5.Location = New System.Drawing.Point(4, 29)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(613, 288)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Add "
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'lsvPointClouds
        '
        Me.lsvPointClouds.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lsvPointClouds.CheckBoxes = True
        Me.lsvPointClouds.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader17, Me.ColumnHeader18})
        Me.lsvPointClouds.FullRowSelect = True
        Me.lsvPointClouds.GridLines = True
        Me.lsvPointClouds.Location = New System.Drawing.Point(19, 39)
        Me.lsvPointClouds.Name = "lsvPointClouds"
        Me.lsvPointClouds.Size = New System.Drawing.Size(570, 150)
        Me.lsvPointClouds.TabIndex = 45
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
        'txtPointCloudList
        '
        Me.txtPointCloudList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPointCloudList.Location = New System.Drawing.Point(19, 201)
        Me.txtPointCloudList.Name = "txtPointCloudList"
        Me.txtPointCloudList.ReadOnly = True
        Me.txtPointCloudList.Size = New System.Drawing.Size(573, 27)
        Me.txtPointCloudList.TabIndex = 43
        '
        'Label33
        '
        Me.Label33.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(15, 231)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(189, 20)
        Me.Label33.TabIndex = 44
        Me.Label33.Text = "Pointcloud List - Additional"
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.TabControl2)
        Me.TabPage7.Location = New System.Drawing.Point(4, 29)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(562, 293)
        Me.TabPage7.TabIndex = 6
        Me.TabPage7.Text = "Metadata"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'TabControl2
        '
        Me.TabControl2.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TabControl2.Controls.Add(Me.TabPage8)
        Me.TabControl2.Controls.Add(Me.TabPage9)
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl2.Location = New System.Drawing.Point(0, 0)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(562, 293)
        Me.TabControl2.TabIndex = 0
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.metaDateTime)
        Me.TabPage8.Controls.Add(Me.txtPoints)
        Me.TabPage8.Controls.Add(Me.Label23)
        Me.TabPage8.Controls.Add(Me.Label16)
        Me.TabPage8.Controls.Add(Me.Label37)
        Me.TabPage8.Controls.Add(Me.cboSource)
        Me.TabPage8.Controls.Add(Me.Label36)
        Me.TabPage8.Controls.Add(Me.txtDescription)
        Me.TabPage8.Controls.Add(Me.txtProjection)
        Me.TabPage8.Controls.Add(Me.Label4)
        Me.TabPage8.Controls.Add(Me.Label14)
        Me.TabPage8.Controls.Add(Me.txtLongitude)
        Me.TabPage8.Controls.Add(Me.txtLatitude)
        Me.TabPage8.Controls.Add(Me.Label15)
        Me.TabPage8.Location = New System.Drawing.Point(4, 4)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage8.Size = New System.Drawing.Size(554, 260)
        Me.TabPage8.TabIndex = 0
        Me.TabPage8.Text = "Page 1"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'metaDateTime
        '
        Me.metaDateTime.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.metaDateTime.Location = New System.Drawing.Point(97, 48)
        Me.metaDateTime.Name = "metaDateTime"
        Me.metaDateTime.Size = New System.Drawing.Size(440, 27)
        Me.metaDateTime.TabIndex = 96
        '
        'txtPoints
        '
        Me.txtPoints.Location = New System.Drawing.Point(98, 15)
        Me.txtPoints.Name = "txtPoints"
        Me.txtPoints.ReadOnly = True
        Me.txtPoints.Size = New System.Drawing.Size(124, 27)
        Me.txtPoints.TabIndex = 94
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(9, 18)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(78, 20)
        Me.Label23.TabIndex = 95
        Me.Label23.Text = "Points (M):"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(9, 49)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(44, 20)
        Me.Label16.TabIndex = 92
        Me.Label16.Text = "Date:"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(228, 18)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(57, 20)
        Me.Label37.TabIndex = 91
        Me.Label37.Text = "Source:"
        '
        'cboSource
        '
        Me.cboSource.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSource.FormattingEnabled = True
        Me.cboSource.Items.AddRange(New Object() {"LIDAR", "DEM", "Terrestrial Scanner", "Drone Photogrammetry", "Mobile Scanner (Handheld)", "Mobile Scanner (Drone)", "Mobile Scanner (Vehicle)", "Survey Points", "Hydrographic XYZ", "DXF Model", "Mesh Model", "GIS Features", "Combination", "Other", ""})
        Me.cboSource.Location = New System.Drawing.Point(291, 15)
        Me.cboSource.Name = "cboSource"
        Me.cboSource.Size = New System.Drawing.Size(246, 28)
        Me.cboSource.TabIndex = 88
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(6, 82)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(88, 20)
        Me.Label36.TabIndex = 90
        Me.Label36.Text = "Description:"
        '
        'txtDescription
        '
        Me.txtDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDescription.Location = New System.Drawing.Point(97, 82)
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(440, 71)
        Me.txtDescription.TabIndex = 89
        '
        'txtProjection
        '
        Me.txtProjection.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtProjection.FormattingEnabled = True
        Me.txtProjection.Location = New System.Drawing.Point(98, 168)
        Me.txtProjection.Name = "txtProjection"
        Me.txtProjection.Size = New System.Drawing.Size(439, 28)
        Me.txtProjection.TabIndex = 86
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(9, 171)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(79, 20)
        Me.Label4.TabIndex = 85
        Me.Label4.Text = "Projection:"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(252, 208)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(79, 20)
        Me.Label14.TabIndex = 84
        Me.Label14.Text = "Longitude:"
        '
        'txtLongitude
        '
        Me.txtLongitude.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLongitude.Location = New System.Drawing.Point(337, 205)
        Me.txtLongitude.Name = "txtLongitude"
        Me.txtLongitude.Size = New System.Drawing.Size(200, 27)
        Me.txtLongitude.TabIndex = 82
        '
        'txtLatitude
        '
        Me.txtLatitude.Location = New System.Drawing.Point(98, 205)
        Me.txtLatitude.Name = "txtLatitude"
        Me.txtLatitude.Size = New System.Drawing.Size(148, 27)
        Me.txtLatitude.TabIndex = 81
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(9, 208)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(66, 20)
        Me.Label15.TabIndex = 83
        Me.Label15.Text = "Latitude:"
        '
        'TabPage9
        '
        Me.TabPage9.Controls.Add(Me.Label21)
        Me.TabPage9.Controls.Add(Me.Label22)
        Me.TabPage9.Controls.Add(Me.txtVert)
        Me.TabPage9.Controls.Add(Me.txtHor)
        Me.TabPage9.Controls.Add(Me.txtDetails)
        Me.TabPage9.Controls.Add(Me.Label20)
        Me.TabPage9.Controls.Add(Me.cboMetaMethod)
        Me.TabPage9.Controls.Add(Me.cboMetaBy)
        Me.TabPage9.Controls.Add(Me.Label17)
        Me.TabPage9.Controls.Add(Me.Label18)
        Me.TabPage9.Location = New System.Drawing.Point(4, 4)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage9.Size = New System.Drawing.Size(554, 260)
        Me.TabPage9.TabIndex = 1
        Me.TabPage9.Text = "Page 2"
        Me.TabPage9.UseVisualStyleBackColor = True
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(10, 194)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(61, 20)
        Me.Label21.TabIndex = 101
        Me.Label21.Text = "Vertical:"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(10, 161)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(82, 20)
        Me.Label22.TabIndex = 100
        Me.Label22.Text = "Horizontal:"
        '
        'txtVert
        '
        Me.txtVert.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtVert.Location = New System.Drawing.Point(94, 191)
        Me.txtVert.Name = "txtVert"
        Me.txtVert.Size = New System.Drawing.Size(435, 27)
        Me.txtVert.TabIndex = 99
        '
        'txtHor
        '
        Me.txtHor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtHor.Location = New System.Drawing.Point(94, 158)
        Me.txtHor.Name = "txtHor"
        Me.txtHor.Size = New System.Drawing.Size(435, 27)
        Me.txtHor.TabIndex = 98
        '
        'txtDetails
        '
        Me.txtDetails.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDetails.Location = New System.Drawing.Point(94, 81)
        Me.txtDetails.Multiline = True
        Me.txtDetails.Name = "txtDetails"
        Me.txtDetails.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDetails.Size = New System.Drawing.Size(435, 71)
        Me.txtDetails.TabIndex = 97
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(6, 84)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(58, 20)
        Me.Label20.TabIndex = 96
        Me.Label20.Text = "Details:"
        '
        'cboMetaMethod
        '
        Me.cboMetaMethod.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboMetaMethod.FormattingEnabled = True
        Me.cboMetaMethod.Items.AddRange(New Object() {"gradient"})
        Me.cboMetaMethod.Location = New System.Drawing.Point(94, 47)
        Me.cboMetaMethod.Name = "cboMetaMethod"
        Me.cboMetaMethod.Size = New System.Drawing.Size(435, 28)
        Me.cboMetaMethod.TabIndex = 95
        '
        'cboMetaBy
        '
        Me.cboMetaBy.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboMetaBy.FormattingEnabled = True
        Me.cboMetaBy.Items.AddRange(New Object() {"gradient"})
        Me.cboMetaBy.Location = New System.Drawing.Point(94, 13)
        Me.cboMetaBy.Name = "cboMetaBy"
        Me.cboMetaBy.Size = New System.Drawing.Size(435, 28)
        Me.cboMetaBy.TabIndex = 94
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(7, 47)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(64, 20)
        Me.Label17.TabIndex = 93
        Me.Label17.Text = "Method:"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(10, 16)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(28, 20)
        Me.Label18.TabIndex = 92
        Me.Label18.Text = "By:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(15, 115)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(43, 20)
        Me.Label8.TabIndex = 40
        Me.Label8.Text = "Proj4"
        '
        'cboProj4
        '
        Me.cboProj4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboProj4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProj4.FormattingEnabled = True
        Me.cboProj4.Location = New System.Drawing.Point(76, 112)
        Me.cboProj4.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cboProj4.Name = "cboProj4"
        Me.cboProj4.Size = New System.Drawing.Size(536, 28)
        Me.cboProj4.TabIndex = 39
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(15, 79)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(48, 20)
        Me.Label5.TabIndex = 38
        Me.Label5.Text = "In File"
        '
        'cboInFile
        '
        Me.cboInFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboInFile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInFile.FormattingEnabled = True
        Me.cboInFile.Location = New System.Drawing.Point(76, 76)
        Me.cboInFile.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cboInFile.Name = "cboInFile"
        Me.cboInFile.Size = New System.Drawing.Size(536, 28)
        Me.cboInFile.TabIndex = 37
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(15, 46)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(51, 20)
        Me.LinkLabel1.TabIndex = 19
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Folder"
        '
        'labRunning
        '
        Me.labRunning.AutoSize = True
        Me.labRunning.Location = New System.Drawing.Point(13, 13)
        Me.labRunning.Name = "labRunning"
        Me.labRunning.Size = New System.Drawing.Size(69, 20)
        Me.labRunning.TabIndex = 18
        Me.labRunning.Text = "Waiting..."
        '
        'butPreview
        '
        Me.butPreview.Enabled = False
        Me.butPreview.Location = New System.Drawing.Point(136, 149)
        Me.butPreview.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.butPreview.Name = "butPreview"
        Me.butPreview.Size = New System.Drawing.Size(88, 26)
        Me.butPreview.TabIndex = 15
        Me.butPreview.Text = "View"
        Me.butPreview.UseVisualStyleBackColor = True
        '
        'butGetFeatures
        '
        Me.butGetFeatures.Enabled = False
        Me.butGetFeatures.Location = New System.Drawing.Point(20, 149)
        Me.butGetFeatures.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.butGetFeatures.Name = "butGetFeatures"
        Me.butGetFeatures.Size = New System.Drawing.Size(88, 26)
        Me.butGetFeatures.TabIndex = 11
        Me.butGetFeatures.Text = "Publish"
        Me.butGetFeatures.UseVisualStyleBackColor = True
        '
        'txtFolder
        '
        Me.txtFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFolder.Location = New System.Drawing.Point(77, 43)
        Me.txtFolder.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.txtFolder.Name = "txtFolder"
        Me.txtFolder.ReadOnly = True
        Me.txtFolder.Size = New System.Drawing.Size(536, 27)
        Me.txtFolder.TabIndex = 8
        '
        'frmPublisher
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(645, 509)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "frmPublisher"
        Me.Text = "frmPublisher"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.Panel13.ResumeLayout(False)
        Me.Panel13.PerformLayout()
        Me.TabPage10.ResumeLayout(False)
        Me.TabPage10.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.TabPage7.ResumeLayout(False)
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage8.ResumeLayout(False)
        Me.TabPage8.PerformLayout()
        Me.TabPage9.ResumeLayout(False)
        Me.TabPage9.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
