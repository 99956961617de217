<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGeoCodeDBBuilder
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("FeatureID")
        Dim ListViewItem2 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("FullName")
        Dim ListViewItem3 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("LeftFrom")
        Dim ListViewItem4 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("LeftTo")
        Dim ListViewItem5 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("RightFrom")
        Dim ListViewItem6 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("RightTo")
        Dim ListViewItem7 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("BeginningMilePost")
        Dim ListViewItem8 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("EndingMilePost")
        Dim ListViewItem9 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("City")
        Dim ListViewItem10 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("State")
        Dim ListViewItem11 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("County")
        Dim ListViewItem12 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("ZipCode")
        Dim ListViewItem13 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("OneWay")
        Dim ListViewItem14 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("ESN")
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGeoCodeDBBuilder))
        Dim ListViewItem15 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("FullAddress")
        Dim ListViewItem16 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Unit")
        Dim ListViewItem17 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("PlaceName")
        Dim ListViewItem18 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("City")
        Dim ListViewItem19 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("State")
        Dim ListViewItem20 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("County")
        Dim ListViewItem21 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("ZipCode")
        Dim ListViewItem22 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Info1")
        Dim ListViewItem23 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Info2")
        Dim ListViewItem24 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Info3")
        Dim ListViewItem25 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Info4")
        Dim ListViewItem26 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Info5")
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Version: 1.3")
        Dim TreeNode2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Database Version", New System.Windows.Forms.TreeNode() {TreeNode1})
        Dim TreeNode3 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Feature Count")
        Dim TreeNode4 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Sessions")
        Dim TreeNode5 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Roads Layer", New System.Windows.Forms.TreeNode() {TreeNode3, TreeNode4})
        Dim TreeNode6 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Feature Count")
        Dim TreeNode7 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Sessions")
        Dim TreeNode8 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Location Layers", New System.Windows.Forms.TreeNode() {TreeNode6, TreeNode7})
        Me.pnlMain = New System.Windows.Forms.Panel
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.Splitter2 = New System.Windows.Forms.Splitter
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.pnlTabs = New System.Windows.Forms.Panel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.lsvMatch2 = New System.Windows.Forms.ListView
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader8 = New System.Windows.Forms.ColumnHeader
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.lsvMatch = New System.Windows.Forms.ListView
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader
        Me.Splitter4 = New System.Windows.Forms.Splitter
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.Button3 = New System.Windows.Forms.Button
        Me.cmdConstant = New System.Windows.Forms.Button
        Me.cmdMatchAll = New System.Windows.Forms.Button
        Me.cmdRemoveAll = New System.Windows.Forms.Button
        Me.cmdRemove = New System.Windows.Forms.Button
        Me.cmdMatch = New System.Windows.Forms.Button
        Me.Splitter3 = New System.Windows.Forms.Splitter
        Me.lsvLayers = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.labProjection = New System.Windows.Forms.Label
        Me.Button2 = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtBoxTemplate = New System.Windows.Forms.TextBox
        Me.cboLayers = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmdBrowse = New System.Windows.Forms.Button
        Me.txtDB = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Button4 = New System.Windows.Forms.Button
        Me.cmdWrite3 = New System.Windows.Forms.Button
        Me.txtBoxTol = New System.Windows.Forms.TextBox
        Me.cmdExit = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmdWrite2 = New System.Windows.Forms.Button
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.optPlaceName = New System.Windows.Forms.RadioButton
        Me.optAddress = New System.Windows.Forms.RadioButton
        Me.cmdWrite = New System.Windows.Forms.Button
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.Panel8 = New System.Windows.Forms.Panel
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Button6 = New System.Windows.Forms.Button
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.TreeView1 = New System.Windows.Forms.TreeView
        Me.Splitter5 = New System.Windows.Forms.Splitter
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.Button5 = New System.Windows.Forms.Button
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.chkGeometry = New System.Windows.Forms.CheckBox
        Me.pnlMain.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.pnlTabs.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.TabControl1)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(709, 579)
        Me.pnlMain.TabIndex = 0
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(709, 579)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Splitter2)
        Me.TabPage1.Controls.Add(Me.Splitter1)
        Me.TabPage1.Controls.Add(Me.pnlTabs)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(701, 553)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Location Layers"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Splitter2
        '
        Me.Splitter2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter2.Location = New System.Drawing.Point(0, 0)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(701, 3)
        Me.Splitter2.TabIndex = 6
        Me.Splitter2.TabStop = False
        Me.Splitter2.Visible = False
        '
        'Splitter1
        '
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter1.Enabled = False
        Me.Splitter1.Location = New System.Drawing.Point(0, 551)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(701, 2)
        Me.Splitter1.TabIndex = 3
        Me.Splitter1.TabStop = False
        Me.Splitter1.Visible = False
        '
        'pnlTabs
        '
        Me.pnlTabs.Controls.Add(Me.Panel3)
        Me.pnlTabs.Controls.Add(Me.Panel2)
        Me.pnlTabs.Controls.Add(Me.Panel1)
        Me.pnlTabs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTabs.Location = New System.Drawing.Point(0, 0)
        Me.pnlTabs.Name = "pnlTabs"
        Me.pnlTabs.Size = New System.Drawing.Size(701, 553)
        Me.pnlTabs.TabIndex = 1
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.GroupBox1)
        Me.Panel3.Controls.Add(Me.Panel4)
        Me.Panel3.Controls.Add(Me.Splitter3)
        Me.Panel3.Controls.Add(Me.lsvLayers)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(0, 96)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(701, 401)
        Me.Panel3.TabIndex = 10
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Location = New System.Drawing.Point(20, 97)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(662, 91)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Visible = False
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(156, 37)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(334, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Write Dynamic Hyperlinks to GeoSearch for use with Media Manager."
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Panel6)
        Me.Panel4.Controls.Add(Me.Splitter4)
        Me.Panel4.Controls.Add(Me.Panel5)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(309, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(392, 401)
        Me.Panel4.TabIndex = 7
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.lsvMatch2)
        Me.Panel6.Controls.Add(Me.lsvMatch)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel6.Location = New System.Drawing.Point(53, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(339, 401)
        Me.Panel6.TabIndex = 3
        '
        'lsvMatch2
        '
        Me.lsvMatch2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader6, Me.ColumnHeader7, Me.ColumnHeader8})
        Me.lsvMatch2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lsvMatch2.FullRowSelect = True
        Me.lsvMatch2.GridLines = True
        Me.lsvMatch2.HideSelection = False
        ListViewItem1.StateImageIndex = 0
        ListViewItem1.Tag = "FID|FEATUREID|FeatureID"
        ListViewItem2.StateImageIndex = 0
        ListViewItem2.Tag = "FULLNAME|FULL_NAME"
        ListViewItem3.StateImageIndex = 0
        ListViewItem3.Tag = "LEFTFROM|LEFT_FROM|LFROM|L_FROM"
        ListViewItem4.StateImageIndex = 0
        ListViewItem4.Tag = "LEFTTO|LEFT_TO|LTO|L_TO"
        ListViewItem5.StateImageIndex = 0
        ListViewItem5.Tag = "RIGHTFROM|RIGHT_FROM|RFROM|R_FROM"
        ListViewItem6.StateImageIndex = 0
        ListViewItem6.Tag = "RIGHTTO|RIGHT_TO|R_TO|RTO"
        ListViewItem7.StateImageIndex = 0
        ListViewItem7.Tag = "BEGINNINGMILEPOST|BEGINNING_MILEPOST|BEGINNING_MILE_POST|BEGIN_MP|BEGINMP|BEGIN_MILE|BEGINMILE|BEGINPOST|BEGIN_POST|BEGIN_MPOST|BEGINMPOST|BEGIN_M_POST"
        ListViewItem8.StateImageIndex = 0
        ListViewItem8.Tag = "ENDINGMILEPOST|ENDING_MILEPOST|ENDING_MILE_POST|END_MP|ENDMP|END_MILE|ENDMILE|ENDPOST|END_POST|END_MPOST|ENDMPOST|END_M_POST"
        ListViewItem9.StateImageIndex = 0
        ListViewItem9.Tag = "CITY"
        ListViewItem10.StateImageIndex = 0
        ListViewItem10.Tag = "STATE|ST"
        ListViewItem11.StateImageIndex = 0
        ListViewItem11.Tag = "COUNTY|CNTY"
        ListViewItem12.StateImageIndex = 0
        ListViewItem12.Tag = "ZIPCODE|ZIP_CODE|ZIP"
        ListViewItem13.Tag = "ONEWAY|ONE_WAY"
        Me.lsvMatch2.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1, ListViewItem2, ListViewItem3, ListViewItem4, ListViewItem5, ListViewItem6, ListViewItem7, ListViewItem8, ListViewItem9, ListViewItem10, ListViewItem11, ListViewItem12, ListViewItem13, ListViewItem14})
        Me.lsvMatch2.Location = New System.Drawing.Point(0, 0)
        Me.lsvMatch2.MultiSelect = False
        Me.lsvMatch2.Name = "lsvMatch2"
        Me.lsvMatch2.Size = New System.Drawing.Size(339, 401)
        Me.lsvMatch2.SmallImageList = Me.ImageList1
        Me.lsvMatch2.TabIndex = 2
        Me.lsvMatch2.UseCompatibleStateImageBehavior = False
        Me.lsvMatch2.View = System.Windows.Forms.View.Details
        Me.lsvMatch2.Visible = False
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Database Field"
        Me.ColumnHeader6.Width = 150
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Layer Match Field"
        Me.ColumnHeader7.Width = 125
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "Info"
        Me.ColumnHeader8.Width = 150
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "check.ico")
        Me.ImageList1.Images.SetKeyName(2, "")
        Me.ImageList1.Images.SetKeyName(3, "")
        Me.ImageList1.Images.SetKeyName(4, "")
        Me.ImageList1.Images.SetKeyName(5, "information.ico")
        Me.ImageList1.Images.SetKeyName(6, "")
        Me.ImageList1.Images.SetKeyName(7, "")
        Me.ImageList1.Images.SetKeyName(8, "")
        Me.ImageList1.Images.SetKeyName(9, "")
        Me.ImageList1.Images.SetKeyName(10, "")
        Me.ImageList1.Images.SetKeyName(11, "")
        '
        'lsvMatch
        '
        Me.lsvMatch.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5})
        Me.lsvMatch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lsvMatch.FullRowSelect = True
        Me.lsvMatch.GridLines = True
        Me.lsvMatch.HideSelection = False
        ListViewItem15.StateImageIndex = 0
        ListViewItem15.Tag = "FULLADD|FULL_ADD"
        ListViewItem17.StateImageIndex = 0
        ListViewItem17.Tag = "LOCATION|PLACE_NAME"
        ListViewItem18.StateImageIndex = 0
        ListViewItem18.Tag = "CITY"
        ListViewItem19.StateImageIndex = 0
        ListViewItem19.Tag = "STATE"
        ListViewItem20.StateImageIndex = 0
        ListViewItem20.Tag = "COUNTY|CNTY"
        ListViewItem21.StateImageIndex = 0
        ListViewItem21.Tag = "ZIP|ZIP_CODE|ZIPCODE"
        Me.lsvMatch.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem15, ListViewItem16, ListViewItem17, ListViewItem18, ListViewItem19, ListViewItem20, ListViewItem21, ListViewItem22, ListViewItem23, ListViewItem24, ListViewItem25, ListViewItem26})
        Me.lsvMatch.Location = New System.Drawing.Point(0, 0)
        Me.lsvMatch.MultiSelect = False
        Me.lsvMatch.Name = "lsvMatch"
        Me.lsvMatch.Size = New System.Drawing.Size(339, 401)
        Me.lsvMatch.SmallImageList = Me.ImageList1
        Me.lsvMatch.TabIndex = 1
        Me.lsvMatch.UseCompatibleStateImageBehavior = False
        Me.lsvMatch.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Database Field"
        Me.ColumnHeader3.Width = 150
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Layer Match Field"
        Me.ColumnHeader4.Width = 125
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Info"
        Me.ColumnHeader5.Width = 150
        '
        'Splitter4
        '
        Me.Splitter4.Enabled = False
        Me.Splitter4.Location = New System.Drawing.Point(50, 0)
        Me.Splitter4.Name = "Splitter4"
        Me.Splitter4.Size = New System.Drawing.Size(3, 401)
        Me.Splitter4.TabIndex = 2
        Me.Splitter4.TabStop = False
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.Button3)
        Me.Panel5.Controls.Add(Me.cmdConstant)
        Me.Panel5.Controls.Add(Me.cmdMatchAll)
        Me.Panel5.Controls.Add(Me.cmdRemoveAll)
        Me.Panel5.Controls.Add(Me.cmdRemove)
        Me.Panel5.Controls.Add(Me.cmdMatch)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel5.Location = New System.Drawing.Point(0, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(50, 401)
        Me.Panel5.TabIndex = 1
        '
        'Button3
        '
        Me.Button3.Enabled = False
        Me.Button3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.Location = New System.Drawing.Point(5, 301)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(40, 32)
        Me.Button3.TabIndex = 5
        Me.Button3.Text = "FN>"
        '
        'cmdConstant
        '
        Me.cmdConstant.Enabled = False
        Me.cmdConstant.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConstant.Location = New System.Drawing.Point(4, 251)
        Me.cmdConstant.Name = "cmdConstant"
        Me.cmdConstant.Size = New System.Drawing.Size(40, 32)
        Me.cmdConstant.TabIndex = 4
        Me.cmdConstant.Text = "C->"
        '
        'cmdMatchAll
        '
        Me.cmdMatchAll.Enabled = False
        Me.cmdMatchAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMatchAll.Location = New System.Drawing.Point(4, 82)
        Me.cmdMatchAll.Name = "cmdMatchAll"
        Me.cmdMatchAll.Size = New System.Drawing.Size(40, 32)
        Me.cmdMatchAll.TabIndex = 3
        Me.cmdMatchAll.Text = ">>"
        '
        'cmdRemoveAll
        '
        Me.cmdRemoveAll.Enabled = False
        Me.cmdRemoveAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRemoveAll.Location = New System.Drawing.Point(4, 194)
        Me.cmdRemoveAll.Name = "cmdRemoveAll"
        Me.cmdRemoveAll.Size = New System.Drawing.Size(40, 32)
        Me.cmdRemoveAll.TabIndex = 2
        Me.cmdRemoveAll.Text = "<<"
        '
        'cmdRemove
        '
        Me.cmdRemove.Enabled = False
        Me.cmdRemove.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRemove.Location = New System.Drawing.Point(4, 150)
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.Size = New System.Drawing.Size(40, 32)
        Me.cmdRemove.TabIndex = 1
        Me.cmdRemove.Text = "<"
        '
        'cmdMatch
        '
        Me.cmdMatch.Enabled = False
        Me.cmdMatch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMatch.Location = New System.Drawing.Point(4, 44)
        Me.cmdMatch.Name = "cmdMatch"
        Me.cmdMatch.Size = New System.Drawing.Size(40, 32)
        Me.cmdMatch.TabIndex = 0
        Me.cmdMatch.Text = ">"
        '
        'Splitter3
        '
        Me.Splitter3.Location = New System.Drawing.Point(305, 0)
        Me.Splitter3.Name = "Splitter3"
        Me.Splitter3.Size = New System.Drawing.Size(4, 401)
        Me.Splitter3.TabIndex = 6
        Me.Splitter3.TabStop = False
        '
        'lsvLayers
        '
        Me.lsvLayers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lsvLayers.Dock = System.Windows.Forms.DockStyle.Left
        Me.lsvLayers.FullRowSelect = True
        Me.lsvLayers.GridLines = True
        Me.lsvLayers.HideSelection = False
        Me.lsvLayers.Location = New System.Drawing.Point(0, 0)
        Me.lsvLayers.MultiSelect = False
        Me.lsvLayers.Name = "lsvLayers"
        Me.lsvLayers.Size = New System.Drawing.Size(305, 401)
        Me.lsvLayers.TabIndex = 5
        Me.lsvLayers.UseCompatibleStateImageBehavior = False
        Me.lsvLayers.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Layer Name"
        Me.ColumnHeader1.Width = 175
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Layer Type"
        Me.ColumnHeader2.Width = 125
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.labProjection)
        Me.Panel2.Controls.Add(Me.Button2)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.txtBoxTemplate)
        Me.Panel2.Controls.Add(Me.cboLayers)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.cmdBrowse)
        Me.Panel2.Controls.Add(Me.txtDB)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(701, 96)
        Me.Panel2.TabIndex = 9
        '
        'labProjection
        '
        Me.labProjection.AutoSize = True
        Me.labProjection.Location = New System.Drawing.Point(210, 6)
        Me.labProjection.Name = "labProjection"
        Me.labProjection.Size = New System.Drawing.Size(57, 13)
        Me.labProjection.TabIndex = 8
        Me.labProjection.Text = "Projection:"
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.Location = New System.Drawing.Point(643, 65)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(51, 23)
        Me.Button2.TabIndex = 7
        Me.Button2.Text = "Save"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(311, 49)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(156, 18)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Template Path(i.e. C:\Temp)"
        '
        'txtBoxTemplate
        '
        Me.txtBoxTemplate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBoxTemplate.Location = New System.Drawing.Point(313, 69)
        Me.txtBoxTemplate.Name = "txtBoxTemplate"
        Me.txtBoxTemplate.Size = New System.Drawing.Size(325, 20)
        Me.txtBoxTemplate.TabIndex = 5
        '
        'cboLayers
        '
        Me.cboLayers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLayers.Enabled = False
        Me.cboLayers.Location = New System.Drawing.Point(6, 68)
        Me.cboLayers.Name = "cboLayers"
        Me.cboLayers.Size = New System.Drawing.Size(300, 21)
        Me.cboLayers.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.Location = New System.Drawing.Point(6, 50)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(200, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Select Layer:"
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowse.Location = New System.Drawing.Point(652, 26)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(30, 20)
        Me.cmdBrowse.TabIndex = 2
        Me.cmdBrowse.Text = "..."
        '
        'txtDB
        '
        Me.txtDB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDB.Location = New System.Drawing.Point(6, 26)
        Me.txtDB.Name = "txtDB"
        Me.txtDB.Size = New System.Drawing.Size(632, 20)
        Me.txtDB.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Location = New System.Drawing.Point(6, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(667, 19)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Select Database"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Button4)
        Me.Panel1.Controls.Add(Me.cmdWrite3)
        Me.Panel1.Controls.Add(Me.txtBoxTol)
        Me.Panel1.Controls.Add(Me.cmdExit)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.cmdWrite2)
        Me.Panel1.Controls.Add(Me.ProgressBar1)
        Me.Panel1.Controls.Add(Me.optPlaceName)
        Me.Panel1.Controls.Add(Me.optAddress)
        Me.Panel1.Controls.Add(Me.cmdWrite)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 497)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(701, 56)
        Me.Panel1.TabIndex = 8
        '
        'Button4
        '
        Me.Button4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button4.Location = New System.Drawing.Point(395, 23)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(93, 30)
        Me.Button4.TabIndex = 9
        Me.Button4.Text = "Help"
        '
        'cmdWrite3
        '
        Me.cmdWrite3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdWrite3.Enabled = False
        Me.cmdWrite3.Location = New System.Drawing.Point(506, 23)
        Me.cmdWrite3.Name = "cmdWrite3"
        Me.cmdWrite3.Size = New System.Drawing.Size(93, 30)
        Me.cmdWrite3.TabIndex = 8
        Me.cmdWrite3.Text = "Write"
        Me.cmdWrite3.Visible = False
        '
        'txtBoxTol
        '
        Me.txtBoxTol.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBoxTol.Location = New System.Drawing.Point(313, 29)
        Me.txtBoxTol.Name = "txtBoxTol"
        Me.txtBoxTol.Size = New System.Drawing.Size(45, 20)
        Me.txtBoxTol.TabIndex = 7
        Me.txtBoxTol.Text = "1.0"
        Me.txtBoxTol.Visible = False
        '
        'cmdExit
        '
        Me.cmdExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdExit.Location = New System.Drawing.Point(605, 23)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(93, 30)
        Me.cmdExit.TabIndex = 6
        Me.cmdExit.Text = "Exit"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 28)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(39, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Label3"
        Me.Label3.Visible = False
        '
        'cmdWrite2
        '
        Me.cmdWrite2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdWrite2.Enabled = False
        Me.cmdWrite2.Location = New System.Drawing.Point(506, 23)
        Me.cmdWrite2.Name = "cmdWrite2"
        Me.cmdWrite2.Size = New System.Drawing.Size(93, 30)
        Me.cmdWrite2.TabIndex = 4
        Me.cmdWrite2.Text = "Write"
        Me.cmdWrite2.Visible = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.ProgressBar1.Location = New System.Drawing.Point(0, 0)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(701, 10)
        Me.ProgressBar1.TabIndex = 3
        '
        'optPlaceName
        '
        Me.optPlaceName.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.optPlaceName.Location = New System.Drawing.Point(119, 31)
        Me.optPlaceName.Name = "optPlaceName"
        Me.optPlaceName.Size = New System.Drawing.Size(187, 15)
        Me.optPlaceName.TabIndex = 2
        Me.optPlaceName.Text = "Place Name/Location Layer"
        Me.optPlaceName.Visible = False
        '
        'optAddress
        '
        Me.optAddress.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.optAddress.Checked = True
        Me.optAddress.Location = New System.Drawing.Point(6, 24)
        Me.optAddress.Name = "optAddress"
        Me.optAddress.Size = New System.Drawing.Size(95, 20)
        Me.optAddress.TabIndex = 1
        Me.optAddress.TabStop = True
        Me.optAddress.Text = "Address Layer"
        Me.optAddress.Visible = False
        '
        'cmdWrite
        '
        Me.cmdWrite.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdWrite.Enabled = False
        Me.cmdWrite.Location = New System.Drawing.Point(506, 23)
        Me.cmdWrite.Name = "cmdWrite"
        Me.cmdWrite.Size = New System.Drawing.Size(93, 30)
        Me.cmdWrite.TabIndex = 0
        Me.cmdWrite.Text = "Write"
        '
        'TabPage2
        '
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(701, 553)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Road Layers"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(701, 553)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Hyperlinks"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Panel8)
        Me.TabPage3.Controls.Add(Me.Splitter5)
        Me.TabPage3.Controls.Add(Me.Panel7)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(701, 553)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Database"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.GroupBox2)
        Me.Panel8.Controls.Add(Me.TreeView1)
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel8.Location = New System.Drawing.Point(0, 0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(701, 490)
        Me.Panel8.TabIndex = 2
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.Button6)
        Me.GroupBox2.Controls.Add(Me.TextBox1)
        Me.GroupBox2.Location = New System.Drawing.Point(395, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(298, 208)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Description"
        '
        'Button6
        '
        Me.Button6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button6.Location = New System.Drawing.Point(17, 172)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(93, 30)
        Me.Button6.TabIndex = 10
        Me.Button6.Text = "Save"
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.Location = New System.Drawing.Point(17, 19)
        Me.TextBox1.MaxLength = 255
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBox1.Size = New System.Drawing.Size(266, 147)
        Me.TextBox1.TabIndex = 0
        '
        'TreeView1
        '
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.Location = New System.Drawing.Point(0, 0)
        Me.TreeView1.Name = "TreeView1"
        TreeNode1.Name = "DBVersion"
        TreeNode1.Text = "Version: 1.3"
        TreeNode2.Name = "Database Version"
        TreeNode2.Text = "Database Version"
        TreeNode3.Name = "RoadCount"
        TreeNode3.Text = "Feature Count"
        TreeNode4.Name = "RoadSessions"
        TreeNode4.Text = "Sessions"
        TreeNode5.Name = "Roads Layer"
        TreeNode5.Text = "Roads Layer"
        TreeNode6.Name = "PntCount"
        TreeNode6.Text = "Feature Count"
        TreeNode7.Name = "PntSessions"
        TreeNode7.Text = "Sessions"
        TreeNode8.Name = "Pnts"
        TreeNode8.Text = "Location Layers"
        Me.TreeView1.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode2, TreeNode5, TreeNode8})
        Me.TreeView1.Size = New System.Drawing.Size(701, 490)
        Me.TreeView1.TabIndex = 1
        '
        'Splitter5
        '
        Me.Splitter5.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter5.Location = New System.Drawing.Point(0, 490)
        Me.Splitter5.Margin = New System.Windows.Forms.Padding(1)
        Me.Splitter5.MinExtra = 10
        Me.Splitter5.MinSize = 10
        Me.Splitter5.Name = "Splitter5"
        Me.Splitter5.Size = New System.Drawing.Size(701, 10)
        Me.Splitter5.TabIndex = 1
        Me.Splitter5.TabStop = False
        Me.Splitter5.Visible = False
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.chkGeometry)
        Me.Panel7.Controls.Add(Me.Button5)
        Me.Panel7.Controls.Add(Me.cmdDelete)
        Me.Panel7.Controls.Add(Me.Button1)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel7.Location = New System.Drawing.Point(0, 500)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(701, 53)
        Me.Panel7.TabIndex = 0
        '
        'Button5
        '
        Me.Button5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button5.Location = New System.Drawing.Point(8, 20)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(93, 30)
        Me.Button5.TabIndex = 9
        Me.Button5.Text = "Analyze Roads"
        '
        'cmdDelete
        '
        Me.cmdDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDelete.Enabled = False
        Me.cmdDelete.Location = New System.Drawing.Point(506, 20)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(93, 30)
        Me.cmdDelete.TabIndex = 8
        Me.cmdDelete.Text = "Delete Session"
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(605, 20)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(93, 30)
        Me.Button1.TabIndex = 7
        Me.Button1.Text = "Exit"
        '
        'chkGeometry
        '
        Me.chkGeometry.AutoSize = True
        Me.chkGeometry.Location = New System.Drawing.Point(122, 28)
        Me.chkGeometry.Name = "chkGeometry"
        Me.chkGeometry.Size = New System.Drawing.Size(99, 17)
        Me.chkGeometry.TabIndex = 10
        Me.chkGeometry.Text = "Write Geometry"
        Me.chkGeometry.UseVisualStyleBackColor = True
        '
        'frmGeoCodeDBBuilder
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(709, 579)
        Me.Controls.Add(Me.pnlMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGeoCodeDBBuilder"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "GeoSync XG GeoSearch Builder (10)"
        Me.pnlMain.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.pnlTabs.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.Panel8.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents pnlTabs As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents lsvMatch As System.Windows.Forms.ListView
    Friend WithEvents Splitter4 As System.Windows.Forms.Splitter
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents cmdMatchAll As System.Windows.Forms.Button
    Friend WithEvents cmdRemoveAll As System.Windows.Forms.Button
    Friend WithEvents cmdRemove As System.Windows.Forms.Button
    Friend WithEvents cmdMatch As System.Windows.Forms.Button
    Friend WithEvents Splitter3 As System.Windows.Forms.Splitter
    Friend WithEvents lsvLayers As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents cboLayers As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdBrowse As System.Windows.Forms.Button
    Friend WithEvents txtDB As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents optPlaceName As System.Windows.Forms.RadioButton
    Friend WithEvents optAddress As System.Windows.Forms.RadioButton
    Friend WithEvents cmdWrite As System.Windows.Forms.Button
    Friend WithEvents cmdWrite2 As System.Windows.Forms.Button
    Friend WithEvents lsvMatch2 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents Splitter5 As System.Windows.Forms.Splitter
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtBoxTemplate As System.Windows.Forms.TextBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents txtBoxTol As System.Windows.Forms.TextBox
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents cmdWrite3 As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents labProjection As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents chkGeometry As System.Windows.Forms.CheckBox
    Friend WithEvents cmdConstant As System.Windows.Forms.Button
End Class
