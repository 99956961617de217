<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExtractbyPolygon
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
        Me.components = New System.ComponentModel.Container()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.LinkLabel3 = New System.Windows.Forms.LinkLabel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.numDTM = New System.Windows.Forms.TextBox()
        Me.chkHasRGB = New System.Windows.Forms.CheckBox()
        Me.cboTif = New System.Windows.Forms.ComboBox()
        Me.chkTextFiles = New System.Windows.Forms.CheckBox()
        Me.chkClipOutside = New System.Windows.Forms.CheckBox()
        Me.chkDTM = New System.Windows.Forms.CheckBox()
        Me.chkDetails = New System.Windows.Forms.CheckBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.txtOut = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtOut2 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.numContour = New System.Windows.Forms.NumericUpDown()
        Me.chkContour = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.chkMesh = New System.Windows.Forms.CheckBox()
        Me.chkBoxXYZHeader = New System.Windows.Forms.CheckBox()
        Me.chkShp = New System.Windows.Forms.CheckBox()
        Me.chkMergeLAS = New System.Windows.Forms.CheckBox()
        Me.chkFilterClass = New System.Windows.Forms.CheckBox()
        Me.chkGrid = New System.Windows.Forms.CheckBox()
        Me.chkSMRF = New System.Windows.Forms.CheckBox()
        Me.numClass = New System.Windows.Forms.NumericUpDown()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cboProj4 = New System.Windows.Forms.ComboBox()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cboXML = New System.Windows.Forms.ComboBox()
        Me.labRunning = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtQGIS = New System.Windows.Forms.TextBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.butGetFeatures = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.txtFolder = New System.Windows.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.numGrid = New System.Windows.Forms.TextBox()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.numContour, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.numClass, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.LinkLabel3)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.chkDetails)
        Me.Panel1.Controls.Add(Me.TabControl1)
        Me.Panel1.Controls.Add(Me.LinkLabel2)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.cboProj4)
        Me.Panel1.Controls.Add(Me.RadioButton3)
        Me.Panel1.Controls.Add(Me.RadioButton2)
        Me.Panel1.Controls.Add(Me.RadioButton1)
        Me.Panel1.Controls.Add(Me.LinkLabel1)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.cboXML)
        Me.Panel1.Controls.Add(Me.labRunning)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.txtQGIS)
        Me.Panel1.Controls.Add(Me.Button2)
        Me.Panel1.Controls.Add(Me.butGetFeatures)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.txtFolder)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(784, 580)
        Me.Panel1.TabIndex = 2
        '
        'LinkLabel3
        '
        Me.LinkLabel3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel3.AutoSize = True
        Me.LinkLabel3.Location = New System.Drawing.Point(668, 276)
        Me.LinkLabel3.Name = "LinkLabel3"
        Me.LinkLabel3.Size = New System.Drawing.Size(101, 20)
        Me.LinkLabel3.TabIndex = 65
        Me.LinkLabel3.TabStop = True
        Me.LinkLabel3.Text = "Output Folder"
        Me.ToolTip1.SetToolTip(Me.LinkLabel3, "Open the output folder")
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.numDTM)
        Me.GroupBox1.Controls.Add(Me.chkHasRGB)
        Me.GroupBox1.Controls.Add(Me.cboTif)
        Me.GroupBox1.Controls.Add(Me.chkTextFiles)
        Me.GroupBox1.Controls.Add(Me.chkClipOutside)
        Me.GroupBox1.Controls.Add(Me.chkDTM)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 155)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(647, 86)
        Me.GroupBox1.TabIndex = 64
        Me.GroupBox1.TabStop = False
        '
        'numDTM
        '
        Me.numDTM.Location = New System.Drawing.Point(164, 14)
        Me.numDTM.Name = "numDTM"
        Me.numDTM.Size = New System.Drawing.Size(48, 27)
        Me.numDTM.TabIndex = 65
        Me.numDTM.Text = "5"
        '
        'chkHasRGB
        '
        Me.chkHasRGB.AutoSize = True
        Me.chkHasRGB.Location = New System.Drawing.Point(110, 46)
        Me.chkHasRGB.Name = "chkHasRGB"
        Me.chkHasRGB.Size = New System.Drawing.Size(88, 24)
        Me.chkHasRGB.TabIndex = 64
        Me.chkHasRGB.Text = "Has RGB"
        Me.ToolTip1.SetToolTip(Me.chkHasRGB, "Source has RGB values - preserve this info when clipped")
        Me.chkHasRGB.UseVisualStyleBackColor = True
        '
        'cboTif
        '
        Me.cboTif.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTif.FormattingEnabled = True
        Me.cboTif.Items.AddRange(New Object() {"DTM - Filter Class 2 (Ground)", "DEM - Minimum Elevations", "DEM - Maximum Elevations"})
        Me.cboTif.Location = New System.Drawing.Point(217, 14)
        Me.cboTif.Name = "cboTif"
        Me.cboTif.Size = New System.Drawing.Size(163, 28)
        Me.cboTif.TabIndex = 0
        '
        'chkTextFiles
        '
        Me.chkTextFiles.AutoSize = True
        Me.chkTextFiles.Checked = True
        Me.chkTextFiles.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTextFiles.Location = New System.Drawing.Point(9, 16)
        Me.chkTextFiles.Name = "chkTextFiles"
        Me.chkTextFiles.Size = New System.Drawing.Size(91, 24)
        Me.chkTextFiles.TabIndex = 48
        Me.chkTextFiles.Text = "Text Files"
        Me.chkTextFiles.UseVisualStyleBackColor = True
        '
        'chkClipOutside
        '
        Me.chkClipOutside.AutoSize = True
        Me.chkClipOutside.Location = New System.Drawing.Point(9, 46)
        Me.chkClipOutside.Name = "chkClipOutside"
        Me.chkClipOutside.Size = New System.Drawing.Size(82, 24)
        Me.chkClipOutside.TabIndex = 54
        Me.chkClipOutside.Text = "Outside"
        Me.ToolTip1.SetToolTip(Me.chkClipOutside, "Clip outside the polygon")
        Me.chkClipOutside.UseVisualStyleBackColor = True
        '
        'chkDTM
        '
        Me.chkDTM.AutoSize = True
        Me.chkDTM.Location = New System.Drawing.Point(110, 16)
        Me.chkDTM.Name = "chkDTM"
        Me.chkDTM.Size = New System.Drawing.Size(62, 24)
        Me.chkDTM.TabIndex = 55
        Me.chkDTM.Text = "DTM"
        Me.ToolTip1.SetToolTip(Me.chkDTM, "Geotif output - set the grid spacing in map units")
        Me.chkDTM.UseVisualStyleBackColor = True
        '
        'chkDetails
        '
        Me.chkDetails.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkDetails.AutoSize = True
        Me.chkDetails.Location = New System.Drawing.Point(689, 344)
        Me.chkDetails.Name = "chkDetails"
        Me.chkDetails.Size = New System.Drawing.Size(77, 24)
        Me.chkDetails.TabIndex = 57
        Me.chkDetails.Text = "Details"
        Me.ToolTip1.SetToolTip(Me.chkDetails, "Check to query verbose info about the las files " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This option will can be very slow")
        Me.chkDetails.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(12, 247)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(651, 321)
        Me.TabControl1.TabIndex = 55
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.ListView1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 29)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(643, 288)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Files (LAS / LAZ)"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'ListView1
        '
        Me.ListView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListView1.CheckBoxes = True
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader5, Me.ColumnHeader3, Me.ColumnHeader4})
        Me.ListView1.Location = New System.Drawing.Point(6, 6)
        Me.ListView1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(627, 281)
        Me.ListView1.TabIndex = 51
        Me.ToolTip1.SetToolTip(Me.ListView1, "Source files - double click to see info")
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Name"
        Me.ColumnHeader1.Width = 150
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Version"
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Count"
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Min"
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Max"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Window
        Me.TabPage2.Controls.Add(Me.txtOut)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Controls.Add(Me.txtOut2)
        Me.TabPage2.Controls.Add(Me.Label7)
        Me.TabPage2.Location = New System.Drawing.Point(4, 29)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(643, 288)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Output Paths"
        '
        'txtOut
        '
        Me.txtOut.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOut.Location = New System.Drawing.Point(90, 62)
        Me.txtOut.Name = "txtOut"
        Me.txtOut.ReadOnly = True
        Me.txtOut.Size = New System.Drawing.Size(510, 27)
        Me.txtOut.TabIndex = 12
        Me.ToolTip1.SetToolTip(Me.txtOut, "Output path - TXT files")
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(17, 65)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 20)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Out TXT"
        '
        'txtOut2
        '
        Me.txtOut2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOut2.Location = New System.Drawing.Point(90, 95)
        Me.txtOut2.Name = "txtOut2"
        Me.txtOut2.ReadOnly = True
        Me.txtOut2.Size = New System.Drawing.Size(510, 27)
        Me.txtOut2.TabIndex = 42
        Me.ToolTip1.SetToolTip(Me.txtOut2, "Output path LAZ file")
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(17, 98)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(63, 20)
        Me.Label7.TabIndex = 43
        Me.Label7.Text = "Out LAZ"
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.SystemColors.Window
        Me.TabPage3.Controls.Add(Me.GroupBox2)
        Me.TabPage3.Controls.Add(Me.GroupBox3)
        Me.TabPage3.Location = New System.Drawing.Point(4, 29)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(643, 288)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Options"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.numContour)
        Me.GroupBox2.Controls.Add(Me.chkContour)
        Me.GroupBox2.Location = New System.Drawing.Point(402, 27)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(184, 109)
        Me.GroupBox2.TabIndex = 58
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Raster TIF"
        Me.GroupBox2.Visible = False
        '
        'numContour
        '
        Me.numContour.Location = New System.Drawing.Point(111, 36)
        Me.numContour.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.numContour.Name = "numContour"
        Me.numContour.Size = New System.Drawing.Size(44, 27)
        Me.numContour.TabIndex = 59
        Me.numContour.Value = New Decimal(New Integer() {5, 0, 0, 0})
        Me.numContour.Visible = False
        '
        'chkContour
        '
        Me.chkContour.AutoSize = True
        Me.chkContour.Location = New System.Drawing.Point(17, 36)
        Me.chkContour.Name = "chkContour"
        Me.chkContour.Size = New System.Drawing.Size(88, 24)
        Me.chkContour.TabIndex = 58
        Me.chkContour.Text = "Contour "
        Me.chkContour.UseVisualStyleBackColor = True
        Me.chkContour.Visible = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.numGrid)
        Me.GroupBox3.Controls.Add(Me.chkMesh)
        Me.GroupBox3.Controls.Add(Me.chkBoxXYZHeader)
        Me.GroupBox3.Controls.Add(Me.chkShp)
        Me.GroupBox3.Controls.Add(Me.chkMergeLAS)
        Me.GroupBox3.Controls.Add(Me.chkFilterClass)
        Me.GroupBox3.Controls.Add(Me.chkGrid)
        Me.GroupBox3.Controls.Add(Me.chkSMRF)
        Me.GroupBox3.Controls.Add(Me.numClass)
        Me.GroupBox3.Location = New System.Drawing.Point(21, 12)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(598, 254)
        Me.GroupBox3.TabIndex = 65
        Me.GroupBox3.TabStop = False
        '
        'chkMesh
        '
        Me.chkMesh.AutoSize = True
        Me.chkMesh.Location = New System.Drawing.Point(174, 90)
        Me.chkMesh.Name = "chkMesh"
        Me.chkMesh.Size = New System.Drawing.Size(113, 24)
        Me.chkMesh.TabIndex = 66
        Me.chkMesh.Text = "Create Mesh"
        Me.ToolTip1.SetToolTip(Me.chkMesh, "A PLY mesh will be created of the points")
        Me.chkMesh.UseVisualStyleBackColor = True
        '
        'chkBoxXYZHeader
        '
        Me.chkBoxXYZHeader.AutoSize = True
        Me.chkBoxXYZHeader.Checked = True
        Me.chkBoxXYZHeader.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkBoxXYZHeader.Location = New System.Drawing.Point(24, 146)
        Me.chkBoxXYZHeader.Name = "chkBoxXYZHeader"
        Me.chkBoxXYZHeader.Size = New System.Drawing.Size(289, 24)
        Me.chkBoxXYZHeader.TabIndex = 65
        Me.chkBoxXYZHeader.Text = "Master Text File - Include X,Y,Z first line"
        Me.ToolTip1.SetToolTip(Me.chkBoxXYZHeader, "The merged XYZ point file will include a first line header")
        Me.chkBoxXYZHeader.UseVisualStyleBackColor = True
        '
        'chkShp
        '
        Me.chkShp.AutoSize = True
        Me.chkShp.Location = New System.Drawing.Point(174, 27)
        Me.chkShp.Name = "chkShp"
        Me.chkShp.Size = New System.Drawing.Size(108, 24)
        Me.chkShp.TabIndex = 63
        Me.chkShp.Text = "SHP Output"
        Me.ToolTip1.SetToolTip(Me.chkShp, "Create an ESRI SHP file of points")
        Me.chkShp.UseVisualStyleBackColor = True
        '
        'chkMergeLAS
        '
        Me.chkMergeLAS.AutoSize = True
        Me.chkMergeLAS.Location = New System.Drawing.Point(24, 27)
        Me.chkMergeLAS.Name = "chkMergeLAS"
        Me.chkMergeLAS.Size = New System.Drawing.Size(104, 24)
        Me.chkMergeLAS.TabIndex = 64
        Me.chkMergeLAS.Text = "Merge LAZ"
        Me.ToolTip1.SetToolTip(Me.chkMergeLAS, "Merge the output into a single LAZ file")
        Me.chkMergeLAS.UseVisualStyleBackColor = True
        '
        'chkFilterClass
        '
        Me.chkFilterClass.AutoSize = True
        Me.chkFilterClass.Location = New System.Drawing.Point(24, 89)
        Me.chkFilterClass.Name = "chkFilterClass"
        Me.chkFilterClass.Size = New System.Drawing.Size(101, 24)
        Me.chkFilterClass.TabIndex = 61
        Me.chkFilterClass.Text = "Filter Class"
        Me.ToolTip1.SetToolTip(Me.chkFilterClass, "Filter the source by classification")
        Me.chkFilterClass.UseVisualStyleBackColor = True
        '
        'chkGrid
        '
        Me.chkGrid.AutoSize = True
        Me.chkGrid.Location = New System.Drawing.Point(24, 59)
        Me.chkGrid.Name = "chkGrid"
        Me.chkGrid.Size = New System.Drawing.Size(63, 24)
        Me.chkGrid.TabIndex = 56
        Me.chkGrid.Text = "Grid "
        Me.ToolTip1.SetToolTip(Me.chkGrid, "Grid the source data - subsample on distance")
        Me.chkGrid.UseVisualStyleBackColor = True
        '
        'chkSMRF
        '
        Me.chkSMRF.AutoSize = True
        Me.chkSMRF.Enabled = False
        Me.chkSMRF.Location = New System.Drawing.Point(174, 59)
        Me.chkSMRF.Name = "chkSMRF"
        Me.chkSMRF.Size = New System.Drawing.Size(133, 24)
        Me.chkSMRF.TabIndex = 60
        Me.chkSMRF.Text = "Classify Ground"
        Me.ToolTip1.SetToolTip(Me.chkSMRF, "Attempt to classify ground points from the LAZ prior to clippling")
        Me.chkSMRF.UseVisualStyleBackColor = True
        '
        'numClass
        '
        Me.numClass.Enabled = False
        Me.numClass.Location = New System.Drawing.Point(108, 87)
        Me.numClass.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.numClass.Name = "numClass"
        Me.numClass.Size = New System.Drawing.Size(44, 27)
        Me.numClass.TabIndex = 62
        Me.numClass.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'LinkLabel2
        '
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.Location = New System.Drawing.Point(12, 125)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(70, 20)
        Me.LinkLabel2.TabIndex = 53
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "In Folder:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(235, 27)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(50, 20)
        Me.Label8.TabIndex = 50
        Me.Label8.Text = "PROJ4"
        '
        'cboProj4
        '
        Me.cboProj4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboProj4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProj4.FormattingEnabled = True
        Me.cboProj4.Location = New System.Drawing.Point(278, 24)
        Me.cboProj4.Name = "cboProj4"
        Me.cboProj4.Size = New System.Drawing.Size(488, 28)
        Me.cboProj4.TabIndex = 49
        Me.ToolTip1.SetToolTip(Me.cboProj4, "Set the map projection for source data")
        '
        'RadioButton3
        '
        Me.RadioButton3.AutoSize = True
        Me.RadioButton3.Location = New System.Drawing.Point(175, 59)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(59, 24)
        Me.RadioButton3.TabIndex = 47
        Me.RadioButton3.Text = "User"
        Me.ToolTip1.SetToolTip(Me.RadioButton3, "Browse for source folder...")
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(85, 59)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(94, 24)
        Me.RadioButton2.TabIndex = 46
        Me.RadioButton2.Text = "RAW_LAZ"
        Me.ToolTip1.SetToolTip(Me.RadioButton2, "\tiledownload folder")
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Location = New System.Drawing.Point(17, 59)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(62, 24)
        Me.RadioButton1.TabIndex = 45
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "DEM"
        Me.ToolTip1.SetToolTip(Me.RadioButton1, "\tiledownload\imglaz folder")
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(671, 407)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(101, 20)
        Me.LinkLabel1.TabIndex = 44
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Project Folder"
        Me.LinkLabel1.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(17, 96)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(38, 20)
        Me.Label5.TabIndex = 37
        Me.Label5.Text = "XML"
        '
        'cboXML
        '
        Me.cboXML.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboXML.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboXML.FormattingEnabled = True
        Me.cboXML.Location = New System.Drawing.Point(85, 93)
        Me.cboXML.Name = "cboXML"
        Me.cboXML.Size = New System.Drawing.Size(681, 28)
        Me.cboXML.TabIndex = 34
        Me.ToolTip1.SetToolTip(Me.cboXML, "Select the polygon XML or" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Use the ""No Clip..."" option to select " & _
                "all points " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        '
        'labRunning
        '
        Me.labRunning.AutoSize = True
        Me.labRunning.Location = New System.Drawing.Point(172, 27)
        Me.labRunning.Name = "labRunning"
        Me.labRunning.Size = New System.Drawing.Size(69, 20)
        Me.labRunning.TabIndex = 18
        Me.labRunning.Text = "Waiting..."
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(459, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 20)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "PDAL Path"
        Me.Label3.Visible = False
        '
        'txtQGIS
        '
        Me.txtQGIS.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtQGIS.Location = New System.Drawing.Point(511, 17)
        Me.txtQGIS.Name = "txtQGIS"
        Me.txtQGIS.Size = New System.Drawing.Size(261, 27)
        Me.txtQGIS.TabIndex = 16
        Me.txtQGIS.Text = "c:\program files\qgis 2.18"
        Me.txtQGIS.Visible = False
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.Location = New System.Drawing.Point(672, 306)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(94, 31)
        Me.Button2.TabIndex = 15
        Me.Button2.Text = "Get Files"
        Me.ToolTip1.SetToolTip(Me.Button2, "List of files (LAZ or LAS) from the In Folder")
        Me.Button2.UseVisualStyleBackColor = True
        '
        'butGetFeatures
        '
        Me.butGetFeatures.Location = New System.Drawing.Point(12, 16)
        Me.butGetFeatures.Name = "butGetFeatures"
        Me.butGetFeatures.Size = New System.Drawing.Size(147, 37)
        Me.butGetFeatures.TabIndex = 11
        Me.butGetFeatures.Text = "Process"
        Me.ToolTip1.SetToolTip(Me.butGetFeatures, "Run the process... " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "\z_tools\output_las")
        Me.butGetFeatures.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Enabled = False
        Me.Button1.Location = New System.Drawing.Point(673, 122)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(93, 27)
        Me.Button1.TabIndex = 10
        Me.Button1.Text = "Browse"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'txtFolder
        '
        Me.txtFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFolder.Location = New System.Drawing.Point(85, 122)
        Me.txtFolder.Name = "txtFolder"
        Me.txtFolder.ReadOnly = True
        Me.txtFolder.Size = New System.Drawing.Size(582, 27)
        Me.txtFolder.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.txtFolder, "Source folder for data")
        '
        'numGrid
        '
        Me.numGrid.Location = New System.Drawing.Point(104, 57)
        Me.numGrid.Name = "numGrid"
        Me.numGrid.Size = New System.Drawing.Size(48, 27)
        Me.numGrid.TabIndex = 67
        Me.numGrid.Text = "20"
        '
        'frmExtractbyPolygon
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 580)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "frmExtractbyPolygon"
        Me.Text = "frmExtractbyPolygon"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.numContour, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.numClass, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cboXML As System.Windows.Forms.ComboBox
    Friend WithEvents labRunning As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtQGIS As System.Windows.Forms.TextBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtOut As System.Windows.Forms.TextBox
    Friend WithEvents butGetFeatures As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents txtFolder As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtOut2 As System.Windows.Forms.TextBox
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents chkTextFiles As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cboProj4 As System.Windows.Forms.ComboBox
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents chkClipOutside As System.Windows.Forms.CheckBox
    Friend WithEvents chkGrid As System.Windows.Forms.CheckBox
    Friend WithEvents chkDTM As System.Windows.Forms.CheckBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents chkSMRF As System.Windows.Forms.CheckBox
    Friend WithEvents numContour As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkContour As System.Windows.Forms.CheckBox
    Friend WithEvents chkDetails As System.Windows.Forms.CheckBox
    Friend WithEvents numClass As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkFilterClass As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cboTif As System.Windows.Forms.ComboBox
    Friend WithEvents chkShp As System.Windows.Forms.CheckBox
    Friend WithEvents chkMergeLAS As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents chkBoxXYZHeader As System.Windows.Forms.CheckBox
    Friend WithEvents chkHasRGB As System.Windows.Forms.CheckBox
    Friend WithEvents LinkLabel3 As System.Windows.Forms.LinkLabel
    Friend WithEvents numDTM As System.Windows.Forms.TextBox
    Friend WithEvents chkMesh As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents numGrid As System.Windows.Forms.TextBox
End Class
