Partial Public Class frmZMap
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmZMap))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.butFind = New System.Windows.Forms.Button()
        Me.linkOpenXML = New System.Windows.Forms.LinkLabel()
        Me.chkAutoDraw = New System.Windows.Forms.CheckBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.butZoomOut = New System.Windows.Forms.Button()
        Me.butZoomIn = New System.Windows.Forms.Button()
        Me.MainMap = New GMap.NET.WindowsForms.GMapControl()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.statusLatLng = New System.Windows.Forms.ToolStripStatusLabel()
        Me.linkGoogleMaps = New System.Windows.Forms.ToolStripStatusLabel()
        Me.linkNationalMap = New System.Windows.Forms.ToolStripStatusLabel()
        Me.linkCheckforLidar = New System.Windows.Forms.ToolStripStatusLabel()
        Me.statusZM = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.CustomMapToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.paninfo = New System.Windows.Forms.Panel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.txtBuffer = New System.Windows.Forms.TextBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.butZoomTo = New System.Windows.Forms.Button()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.linkNewHotspot = New System.Windows.Forms.LinkLabel()
        Me.linkAddHotspot = New System.Windows.Forms.LinkLabel()
        Me.cboHotSpot = New System.Windows.Forms.ComboBox()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.chkUseGeoLocation = New System.Windows.Forms.CheckBox()
        Me.linkScanImageFolder = New System.Windows.Forms.LinkLabel()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.chkDownsizeImages = New System.Windows.Forms.CheckBox()
        Me.chkUniqueFeatures = New System.Windows.Forms.CheckBox()
        Me.linkExportHotspot = New System.Windows.Forms.LinkLabel()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.linkEditTypeList = New System.Windows.Forms.LinkLabel()
        Me.cboMarkerClick = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cboReferenceLayer = New System.Windows.Forms.ComboBox()
        Me.linkOpenXMLLayer = New System.Windows.Forms.LinkLabel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.linkZoomTileCenter = New System.Windows.Forms.LinkLabel()
        Me.Panel1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.paninfo.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage6.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage7.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.butFind)
        Me.Panel1.Controls.Add(Me.linkOpenXML)
        Me.Panel1.Controls.Add(Me.chkAutoDraw)
        Me.Panel1.Controls.Add(Me.CheckBox1)
        Me.Panel1.Controls.Add(Me.Button8)
        Me.Panel1.Controls.Add(Me.butZoomOut)
        Me.Panel1.Controls.Add(Me.butZoomIn)
        Me.Panel1.Controls.Add(Me.MainMap)
        Me.Panel1.Controls.Add(Me.StatusStrip1)
        Me.Panel1.Controls.Add(Me.paninfo)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(496, 507)
        Me.Panel1.TabIndex = 0
        '
        'butFind
        '
        Me.butFind.AutoSize = True
        Me.butFind.Image = CType(resources.GetObject("butFind.Image"), System.Drawing.Image)
        Me.butFind.Location = New System.Drawing.Point(3, 138)
        Me.butFind.Name = "butFind"
        Me.butFind.Size = New System.Drawing.Size(38, 38)
        Me.butFind.TabIndex = 20
        Me.ToolTip1.SetToolTip(Me.butFind, "Find by Latitude and Longitude")
        Me.butFind.UseVisualStyleBackColor = True
        '
        'linkOpenXML
        '
        Me.linkOpenXML.AutoSize = True
        Me.linkOpenXML.BackColor = System.Drawing.Color.DarkGray
        Me.linkOpenXML.Location = New System.Drawing.Point(405, 6)
        Me.linkOpenXML.Name = "linkOpenXML"
        Me.linkOpenXML.Size = New System.Drawing.Size(78, 20)
        Me.linkOpenXML.TabIndex = 19
        Me.linkOpenXML.TabStop = True
        Me.linkOpenXML.Text = "Open XML"
        Me.ToolTip1.SetToolTip(Me.linkOpenXML, "Browse for GeoSync XML Files")
        '
        'chkAutoDraw
        '
        Me.chkAutoDraw.AutoSize = True
        Me.chkAutoDraw.BackColor = System.Drawing.Color.DarkGray
        Me.chkAutoDraw.ForeColor = System.Drawing.Color.Black
        Me.chkAutoDraw.Location = New System.Drawing.Point(339, 5)
        Me.chkAutoDraw.Name = "chkAutoDraw"
        Me.chkAutoDraw.Size = New System.Drawing.Size(66, 24)
        Me.chkAutoDraw.TabIndex = 18
        Me.chkAutoDraw.Text = "Draw"
        Me.ToolTip1.SetToolTip(Me.chkAutoDraw, "Check to autodraw lines as you right click on the map")
        Me.chkAutoDraw.UseVisualStyleBackColor = False
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.BackColor = System.Drawing.Color.DarkGray
        Me.CheckBox1.ForeColor = System.Drawing.Color.Black
        Me.CheckBox1.Location = New System.Drawing.Point(285, 5)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(61, 24)
        Me.CheckBox1.TabIndex = 16
        Me.CheckBox1.Text = "Tiles"
        Me.CheckBox1.UseVisualStyleBackColor = False
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(376, 38)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(82, 33)
        Me.Button8.TabIndex = 17
        Me.Button8.Text = "Button8"
        Me.Button8.UseVisualStyleBackColor = True
        Me.Button8.Visible = False
        '
        'butZoomOut
        '
        Me.butZoomOut.AutoSize = True
        Me.butZoomOut.Image = CType(resources.GetObject("butZoomOut.Image"), System.Drawing.Image)
        Me.butZoomOut.Location = New System.Drawing.Point(3, 77)
        Me.butZoomOut.Name = "butZoomOut"
        Me.butZoomOut.Size = New System.Drawing.Size(38, 38)
        Me.butZoomOut.TabIndex = 15
        Me.ToolTip1.SetToolTip(Me.butZoomOut, "Zoom Out")
        Me.butZoomOut.UseVisualStyleBackColor = True
        '
        'butZoomIn
        '
        Me.butZoomIn.AutoSize = True
        Me.butZoomIn.Image = CType(resources.GetObject("butZoomIn.Image"), System.Drawing.Image)
        Me.butZoomIn.Location = New System.Drawing.Point(3, 33)
        Me.butZoomIn.Name = "butZoomIn"
        Me.butZoomIn.Size = New System.Drawing.Size(38, 38)
        Me.butZoomIn.TabIndex = 14
        Me.ToolTip1.SetToolTip(Me.butZoomIn, "Zoom In")
        Me.butZoomIn.UseVisualStyleBackColor = True
        '
        'MainMap
        '
        Me.MainMap.Bearing = 0.0!
        Me.MainMap.CanDragMap = True
        Me.MainMap.Cursor = System.Windows.Forms.Cursors.Hand
        Me.MainMap.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainMap.GrayScaleMode = False
        Me.MainMap.LevelsKeepInMemmory = 5
        Me.MainMap.Location = New System.Drawing.Point(0, 35)
        Me.MainMap.MarkersEnabled = True
        Me.MainMap.MaxZoom = 2
        Me.MainMap.MinZoom = 2
        Me.MainMap.MouseWheelZoomType = GMap.NET.MouseWheelZoomType.MousePositionAndCenter
        Me.MainMap.Name = "MainMap"
        Me.MainMap.NegativeMode = False
        Me.MainMap.PolygonsEnabled = True
        Me.MainMap.RetryLoadTile = 0
        Me.MainMap.RoutesEnabled = True
        Me.MainMap.ShowTileGridLines = False
        Me.MainMap.Size = New System.Drawing.Size(496, 256)
        Me.MainMap.TabIndex = 4
        Me.MainMap.Zoom = 0.0R
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.statusLatLng, Me.linkGoogleMaps, Me.linkNationalMap, Me.linkCheckforLidar, Me.statusZM, Me.ToolStripDropDownButton1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 291)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(496, 29)
        Me.StatusStrip1.TabIndex = 5
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'statusLatLng
        '
        Me.statusLatLng.Name = "statusLatLng"
        Me.statusLatLng.Size = New System.Drawing.Size(0, 24)
        '
        'linkGoogleMaps
        '
        Me.linkGoogleMaps.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.linkGoogleMaps.BorderStyle = System.Windows.Forms.Border3DStyle.Raised
        Me.linkGoogleMaps.IsLink = True
        Me.linkGoogleMaps.Name = "linkGoogleMaps"
        Me.linkGoogleMaps.Size = New System.Drawing.Size(102, 24)
        Me.linkGoogleMaps.Text = "Google Maps"
        '
        'linkNationalMap
        '
        Me.linkNationalMap.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.linkNationalMap.BorderStyle = System.Windows.Forms.Border3DStyle.Raised
        Me.linkNationalMap.IsLink = True
        Me.linkNationalMap.Name = "linkNationalMap"
        Me.linkNationalMap.Size = New System.Drawing.Size(104, 24)
        Me.linkNationalMap.Text = "National Map"
        '
        'linkCheckforLidar
        '
        Me.linkCheckforLidar.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.linkCheckforLidar.BorderStyle = System.Windows.Forms.Border3DStyle.Raised
        Me.linkCheckforLidar.IsLink = True
        Me.linkCheckforLidar.Name = "linkCheckforLidar"
        Me.linkCheckforLidar.Size = New System.Drawing.Size(120, 24)
        Me.linkCheckforLidar.Text = "Check for LiDAR"
        '
        'statusZM
        '
        Me.statusZM.Name = "statusZM"
        Me.statusZM.Size = New System.Drawing.Size(34, 24)
        Me.statusZM.Text = "ZM:"
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CustomMapToolStripMenuItem})
        Me.ToolStripDropDownButton1.Image = CType(resources.GetObject("ToolStripDropDownButton1.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(29, 27)
        Me.ToolStripDropDownButton1.Text = "Base Map"
        Me.ToolStripDropDownButton1.ToolTipText = "Base Map"
        '
        'CustomMapToolStripMenuItem
        '
        Me.CustomMapToolStripMenuItem.CheckOnClick = True
        Me.CustomMapToolStripMenuItem.Name = "CustomMapToolStripMenuItem"
        Me.CustomMapToolStripMenuItem.Size = New System.Drawing.Size(162, 24)
        Me.CustomMapToolStripMenuItem.Text = "Custom Map"
        '
        'paninfo
        '
        Me.paninfo.Controls.Add(Me.TabControl1)
        Me.paninfo.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.paninfo.Location = New System.Drawing.Point(0, 320)
        Me.paninfo.Name = "paninfo"
        Me.paninfo.Size = New System.Drawing.Size(496, 187)
        Me.paninfo.TabIndex = 0
        '
        'TabControl1
        '
        Me.TabControl1.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage7)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(496, 187)
        Me.TabControl1.TabIndex = 21
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Button4)
        Me.TabPage1.Controls.Add(Me.Button1)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.Button5)
        Me.TabPage1.Controls.Add(Me.Button3)
        Me.TabPage1.Controls.Add(Me.Button6)
        Me.TabPage1.Controls.Add(Me.Button2)
        Me.TabPage1.Controls.Add(Me.Button7)
        Me.TabPage1.Controls.Add(Me.ListView1)
        Me.TabPage1.Controls.Add(Me.txtBuffer)
        Me.TabPage1.Location = New System.Drawing.Point(4, 4)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(544, 154)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Boundary"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(331, 6)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(89, 34)
        Me.Button4.TabIndex = 17
        Me.Button4.Text = "Draw Poly"
        Me.ToolTip1.SetToolTip(Me.Button4, "Draw a polygon from current polyline")
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(6, 6)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(90, 34)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Save Rect"
        Me.ToolTip1.SetToolTip(Me.Button1, "Save the current rectangle")
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(491, 49)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(24, 20)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "FT"
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(426, 6)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(89, 34)
        Me.Button5.TabIndex = 13
        Me.Button5.Text = "Draw Line"
        Me.ToolTip1.SetToolTip(Me.Button5, "Draw a polyline from points " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "buffer if greater than 0")
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(442, 116)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(69, 33)
        Me.Button3.TabIndex = 19
        Me.Button3.Text = "Clear"
        Me.ToolTip1.SetToolTip(Me.Button3, "Clear points and map features")
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(102, 6)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(90, 34)
        Me.Button6.TabIndex = 14
        Me.Button6.Text = "Save Line"
        Me.ToolTip1.SetToolTip(Me.Button6, "Save the current polyline")
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(442, 79)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(69, 31)
        Me.Button2.TabIndex = 18
        Me.Button2.Text = "Add"
        Me.ToolTip1.SetToolTip(Me.Button2, "Add the user point to the list" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(198, 6)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(101, 34)
        Me.Button7.TabIndex = 15
        Me.Button7.Text = "Save Poly"
        Me.ToolTip1.SetToolTip(Me.Button7, "Save the current polygon or buffer")
        Me.Button7.UseVisualStyleBackColor = True
        '
        'ListView1
        '
        Me.ListView1.CheckBoxes = True
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.Location = New System.Drawing.Point(6, 46)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(430, 103)
        Me.ListView1.TabIndex = 17
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "PT"
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Lat"
        Me.ColumnHeader2.Width = 120
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Lng"
        Me.ColumnHeader3.Width = 120
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Elev"
        '
        'txtBuffer
        '
        Me.txtBuffer.Location = New System.Drawing.Point(442, 46)
        Me.txtBuffer.Name = "txtBuffer"
        Me.txtBuffer.Size = New System.Drawing.Size(43, 27)
        Me.txtBuffer.TabIndex = 16
        Me.txtBuffer.Text = "0"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.butZoomTo)
        Me.TabPage2.Controls.Add(Me.TabControl2)
        Me.TabPage2.Controls.Add(Me.DataGridView1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 4)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(544, 154)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Hotspot"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'butZoomTo
        '
        Me.butZoomTo.Location = New System.Drawing.Point(280, 10)
        Me.butZoomTo.Name = "butZoomTo"
        Me.butZoomTo.Size = New System.Drawing.Size(30, 16)
        Me.butZoomTo.TabIndex = 22
        Me.butZoomTo.UseVisualStyleBackColor = True
        '
        'TabControl2
        '
        Me.TabControl2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TabControl2.Controls.Add(Me.TabPage3)
        Me.TabControl2.Controls.Add(Me.TabPage8)
        Me.TabControl2.Controls.Add(Me.TabPage4)
        Me.TabControl2.Controls.Add(Me.TabPage6)
        Me.TabControl2.Controls.Add(Me.TabPage5)
        Me.TabControl2.Location = New System.Drawing.Point(6, 6)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(261, 142)
        Me.TabControl2.TabIndex = 21
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.linkNewHotspot)
        Me.TabPage3.Controls.Add(Me.linkAddHotspot)
        Me.TabPage3.Controls.Add(Me.cboHotSpot)
        Me.TabPage3.Location = New System.Drawing.Point(4, 29)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(253, 109)
        Me.TabPage3.TabIndex = 0
        Me.TabPage3.Text = "Layer"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'linkNewHotspot
        '
        Me.linkNewHotspot.AutoSize = True
        Me.linkNewHotspot.Location = New System.Drawing.Point(57, 9)
        Me.linkNewHotspot.Name = "linkNewHotspot"
        Me.linkNewHotspot.Size = New System.Drawing.Size(136, 20)
        Me.linkNewHotspot.TabIndex = 1
        Me.linkNewHotspot.TabStop = True
        Me.linkNewHotspot.Text = "New Hotspot Layer"
        '
        'linkAddHotspot
        '
        Me.linkAddHotspot.AutoSize = True
        Me.linkAddHotspot.Location = New System.Drawing.Point(74, 73)
        Me.linkAddHotspot.Name = "linkAddHotspot"
        Me.linkAddHotspot.Size = New System.Drawing.Size(95, 20)
        Me.linkAddHotspot.TabIndex = 2
        Me.linkAddHotspot.TabStop = True
        Me.linkAddHotspot.Text = "Add Hotspot"
        '
        'cboHotSpot
        '
        Me.cboHotSpot.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHotSpot.FormattingEnabled = True
        Me.cboHotSpot.Location = New System.Drawing.Point(31, 32)
        Me.cboHotSpot.Name = "cboHotSpot"
        Me.cboHotSpot.Size = New System.Drawing.Size(188, 28)
        Me.cboHotSpot.TabIndex = 0
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.chkUseGeoLocation)
        Me.TabPage8.Controls.Add(Me.linkScanImageFolder)
        Me.TabPage8.Location = New System.Drawing.Point(4, 29)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Size = New System.Drawing.Size(253, 109)
        Me.TabPage8.TabIndex = 5
        Me.TabPage8.Text = "Scan"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'chkUseGeoLocation
        '
        Me.chkUseGeoLocation.AutoSize = True
        Me.chkUseGeoLocation.Location = New System.Drawing.Point(39, 56)
        Me.chkUseGeoLocation.Name = "chkUseGeoLocation"
        Me.chkUseGeoLocation.Size = New System.Drawing.Size(186, 24)
        Me.chkUseGeoLocation.TabIndex = 21
        Me.chkUseGeoLocation.Text = "Use Image Geolocation"
        Me.chkUseGeoLocation.UseVisualStyleBackColor = True
        '
        'linkScanImageFolder
        '
        Me.linkScanImageFolder.AutoSize = True
        Me.linkScanImageFolder.Location = New System.Drawing.Point(52, 20)
        Me.linkScanImageFolder.Name = "linkScanImageFolder"
        Me.linkScanImageFolder.Size = New System.Drawing.Size(132, 20)
        Me.linkScanImageFolder.TabIndex = 3
        Me.linkScanImageFolder.TabStop = True
        Me.linkScanImageFolder.Text = "Scan Image Folder"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.PictureBox1)
        Me.TabPage4.Location = New System.Drawing.Point(4, 29)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(253, 109)
        Me.TabPage4.TabIndex = 1
        Me.TabPage4.Text = "Image"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(247, 103)
        Me.PictureBox1.TabIndex = 21
        Me.PictureBox1.TabStop = False
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.chkDownsizeImages)
        Me.TabPage6.Controls.Add(Me.chkUniqueFeatures)
        Me.TabPage6.Controls.Add(Me.linkExportHotspot)
        Me.TabPage6.Location = New System.Drawing.Point(4, 29)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(253, 109)
        Me.TabPage6.TabIndex = 3
        Me.TabPage6.Text = "Export"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'chkDownsizeImages
        '
        Me.chkDownsizeImages.AutoSize = True
        Me.chkDownsizeImages.Location = New System.Drawing.Point(42, 76)
        Me.chkDownsizeImages.Name = "chkDownsizeImages"
        Me.chkDownsizeImages.Size = New System.Drawing.Size(147, 24)
        Me.chkDownsizeImages.TabIndex = 22
        Me.chkDownsizeImages.Text = "Downsize Images"
        Me.chkDownsizeImages.UseVisualStyleBackColor = True
        '
        'chkUniqueFeatures
        '
        Me.chkUniqueFeatures.AutoSize = True
        Me.chkUniqueFeatures.Location = New System.Drawing.Point(42, 46)
        Me.chkUniqueFeatures.Name = "chkUniqueFeatures"
        Me.chkUniqueFeatures.Size = New System.Drawing.Size(168, 24)
        Me.chkUniqueFeatures.TabIndex = 21
        Me.chkUniqueFeatures.Text = "Group Feature Points"
        Me.chkUniqueFeatures.UseVisualStyleBackColor = True
        '
        'linkExportHotspot
        '
        Me.linkExportHotspot.AutoSize = True
        Me.linkExportHotspot.Location = New System.Drawing.Point(50, 23)
        Me.linkExportHotspot.Name = "linkExportHotspot"
        Me.linkExportHotspot.Size = New System.Drawing.Size(149, 20)
        Me.linkExportHotspot.TabIndex = 21
        Me.linkExportHotspot.TabStop = True
        Me.linkExportHotspot.Text = "Export Hotspot Layer"
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.linkEditTypeList)
        Me.TabPage5.Controls.Add(Me.cboMarkerClick)
        Me.TabPage5.Controls.Add(Me.Label2)
        Me.TabPage5.Location = New System.Drawing.Point(4, 29)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(253, 109)
        Me.TabPage5.TabIndex = 2
        Me.TabPage5.Text = "Default"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'linkEditTypeList
        '
        Me.linkEditTypeList.AutoSize = True
        Me.linkEditTypeList.Location = New System.Drawing.Point(66, 73)
        Me.linkEditTypeList.Name = "linkEditTypeList"
        Me.linkEditTypeList.Size = New System.Drawing.Size(96, 20)
        Me.linkEditTypeList.TabIndex = 23
        Me.linkEditTypeList.TabStop = True
        Me.linkEditTypeList.Text = "Edit Type List"
        '
        'cboMarkerClick
        '
        Me.cboMarkerClick.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMarkerClick.FormattingEnabled = True
        Me.cboMarkerClick.Items.AddRange(New Object() {"Edit Hotspot", "Open Image", "Open URL"})
        Me.cboMarkerClick.Location = New System.Drawing.Point(35, 31)
        Me.cboMarkerClick.Name = "cboMarkerClick"
        Me.cboMarkerClick.Size = New System.Drawing.Size(188, 28)
        Me.cboMarkerClick.TabIndex = 22
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(31, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(113, 20)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "On Marker Click"
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(273, 6)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowTemplate.Height = 24
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(263, 142)
        Me.DataGridView1.TabIndex = 3
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.linkZoomTileCenter)
        Me.TabPage7.Controls.Add(Me.Label11)
        Me.TabPage7.Controls.Add(Me.cboReferenceLayer)
        Me.TabPage7.Controls.Add(Me.linkOpenXMLLayer)
        Me.TabPage7.Location = New System.Drawing.Point(4, 4)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(488, 154)
        Me.TabPage7.TabIndex = 2
        Me.TabPage7.Text = "XML Layers"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(107, 20)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(114, 20)
        Me.Label11.TabIndex = 57
        Me.Label11.Text = "Reference Layer"
        '
        'cboReferenceLayer
        '
        Me.cboReferenceLayer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboReferenceLayer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboReferenceLayer.FormattingEnabled = True
        Me.cboReferenceLayer.Location = New System.Drawing.Point(111, 43)
        Me.cboReferenceLayer.Name = "cboReferenceLayer"
        Me.cboReferenceLayer.Size = New System.Drawing.Size(258, 28)
        Me.cboReferenceLayer.TabIndex = 56
        '
        'linkOpenXMLLayer
        '
        Me.linkOpenXMLLayer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.linkOpenXMLLayer.AutoSize = True
        Me.linkOpenXMLLayer.Location = New System.Drawing.Point(136, 84)
        Me.linkOpenXMLLayer.Name = "linkOpenXMLLayer"
        Me.linkOpenXMLLayer.Size = New System.Drawing.Size(189, 20)
        Me.linkOpenXMLLayer.TabIndex = 0
        Me.linkOpenXMLLayer.TabStop = True
        Me.linkOpenXMLLayer.Text = "Open XML Layer Manager..."
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.DarkGray
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label5.Location = New System.Drawing.Point(0, 15)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(496, 20)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "Right click to set a point"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.DarkGray
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label4.Location = New System.Drawing.Point(0, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(496, 15)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "(Shift - Right Mouse - Drag) for Rectangle"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'linkZoomTileCenter
        '
        Me.linkZoomTileCenter.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.linkZoomTileCenter.AutoSize = True
        Me.linkZoomTileCenter.Location = New System.Drawing.Point(158, 113)
        Me.linkZoomTileCenter.Name = "linkZoomTileCenter"
        Me.linkZoomTileCenter.Size = New System.Drawing.Size(142, 20)
        Me.linkZoomTileCenter.TabIndex = 58
        Me.linkZoomTileCenter.TabStop = True
        Me.linkZoomTileCenter.Text = "Zoom to Tile Center"
        '
        'frmZMap
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(496, 507)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "frmZMap"
        Me.Text = "frmZMap"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.paninfo.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage8.ResumeLayout(False)
        Me.TabPage8.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage7.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
