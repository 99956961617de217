Partial Class frmXGPub41
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ListViewItem40 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"Google Maps", "Google", "http://www.google.com/maps", "GCS_WGS_1984"}, -1)
        Dim ListViewItem41 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"Bing Maps", "Bing", "Bing", "GCS_WGS_1984"}, -1)
        Dim ListViewItem42 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"KY Commonwealth Map", "ArcIMS", "http://kygeonet.ky.gov/tcm/viewer.htm", "NAD_1983_StatePlane_Kentucky_FIPS_1600_Feet"}, -1)
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Import Settings Report")
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmXGPub41))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.labProjection = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cboLayers = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtZoomClose = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.txtToolbar = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.txtGeoSearch = New System.Windows.Forms.TextBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Button31 = New System.Windows.Forms.Button()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.txtAuth = New System.Windows.Forms.TextBox()
        Me.txtPwdVerify = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.txtPwd = New System.Windows.Forms.TextBox()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.Button29 = New System.Windows.Forms.Button()
        Me.Button28 = New System.Windows.Forms.Button()
        Me.Button27 = New System.Windows.Forms.Button()
        Me.Button26 = New System.Windows.Forms.Button()
        Me.Button25 = New System.Windows.Forms.Button()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.ComboBox24 = New System.Windows.Forms.ComboBox()
        Me.TextBox13 = New System.Windows.Forms.TextBox()
        Me.ComboBox23 = New System.Windows.Forms.ComboBox()
        Me.TextBox11 = New System.Windows.Forms.TextBox()
        Me.ListView2 = New System.Windows.Forms.ListView()
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.pbar1 = New System.Windows.Forms.ProgressBar()
        Me.butSettings = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.butPackage = New System.Windows.Forms.Button()
        Me.chkXG = New System.Windows.Forms.CheckBox()
        Me.chkGold = New System.Windows.Forms.CheckBox()
        Me.ChkMXDPub = New System.Windows.Forms.CheckBox()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.butPublish = New System.Windows.Forms.Button()
        Me.txtPubPath = New System.Windows.Forms.TextBox()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.treeImport = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.butMediaSetup = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.txtPickFile = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.txtProjection = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage7)
        Me.TabControl1.Location = New System.Drawing.Point(12, 73)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(509, 273)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.TreeView1)
        Me.TabPage1.Controls.Add(Me.ListView1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(501, 244)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "General"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TreeView1
        '
        Me.TreeView1.Location = New System.Drawing.Point(252, 19)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(237, 213)
        Me.TreeView1.TabIndex = 11
        '
        'ListView1
        '
        Me.ListView1.CheckBoxes = True
        Me.ListView1.FullRowSelect = True
        Me.ListView1.Location = New System.Drawing.Point(0, 19)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(246, 213)
        Me.ListView1.TabIndex = 10
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.List
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.labProjection)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.cboLayers)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.txtZoomClose)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Controls.Add(Me.Button4)
        Me.TabPage2.Controls.Add(Me.txtToolbar)
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Controls.Add(Me.Button3)
        Me.TabPage2.Controls.Add(Me.txtGeoSearch)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(501, 244)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Options"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'labProjection
        '
        Me.labProjection.AutoSize = True
        Me.labProjection.Location = New System.Drawing.Point(131, 27)
        Me.labProjection.Name = "labProjection"
        Me.labProjection.Size = New System.Drawing.Size(57, 13)
        Me.labProjection.TabIndex = 27
        Me.labProjection.Text = "Projection:"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(158, 122)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(119, 16)
        Me.Label5.TabIndex = 26
        Me.Label5.Text = "Full Extent"
        '
        'cboLayers
        '
        Me.cboLayers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLayers.FormattingEnabled = True
        Me.cboLayers.Location = New System.Drawing.Point(161, 140)
        Me.cboLayers.Name = "cboLayers"
        Me.cboLayers.Size = New System.Drawing.Size(154, 21)
        Me.cboLayers.TabIndex = 25
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(8, 122)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(119, 16)
        Me.Label4.TabIndex = 24
        Me.Label4.Text = "Zoom Close"
        '
        'txtZoomClose
        '
        Me.txtZoomClose.Location = New System.Drawing.Point(9, 141)
        Me.txtZoomClose.Name = "txtZoomClose"
        Me.txtZoomClose.Size = New System.Drawing.Size(146, 20)
        Me.txtZoomClose.TabIndex = 23
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(6, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(119, 16)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "Custom Toolbar"
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(465, 91)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(24, 21)
        Me.Button4.TabIndex = 21
        Me.Button4.Text = "..."
        '
        'txtToolbar
        '
        Me.txtToolbar.Location = New System.Drawing.Point(9, 91)
        Me.txtToolbar.Name = "txtToolbar"
        Me.txtToolbar.Size = New System.Drawing.Size(449, 20)
        Me.txtToolbar.TabIndex = 20
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(6, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(119, 16)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "GeoSearch File"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(465, 46)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(24, 21)
        Me.Button3.TabIndex = 18
        Me.Button3.Text = "..."
        '
        'txtGeoSearch
        '
        Me.txtGeoSearch.Location = New System.Drawing.Point(9, 46)
        Me.txtGeoSearch.Name = "txtGeoSearch"
        Me.txtGeoSearch.Size = New System.Drawing.Size(449, 20)
        Me.txtGeoSearch.TabIndex = 17
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Label42)
        Me.TabPage3.Controls.Add(Me.Button31)
        Me.TabPage3.Controls.Add(Me.Label41)
        Me.TabPage3.Controls.Add(Me.txtAuth)
        Me.TabPage3.Controls.Add(Me.txtPwdVerify)
        Me.TabPage3.Controls.Add(Me.Label28)
        Me.TabPage3.Controls.Add(Me.Label27)
        Me.TabPage3.Controls.Add(Me.txtPwd)
        Me.TabPage3.Location = New System.Drawing.Point(4, 25)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(501, 244)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Passwords"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Label42
        '
        Me.Label42.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label42.Location = New System.Drawing.Point(251, 71)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(171, 16)
        Me.Label42.TabIndex = 45
        Me.Label42.Text = "DSN|Table|UIDField|PWDField"
        '
        'Button31
        '
        Me.Button31.Location = New System.Drawing.Point(422, 87)
        Me.Button31.Name = "Button31"
        Me.Button31.Size = New System.Drawing.Size(39, 21)
        Me.Button31.TabIndex = 44
        Me.Button31.Text = "Test"
        '
        'Label41
        '
        Me.Label41.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.Location = New System.Drawing.Point(27, 92)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(221, 16)
        Me.Label41.TabIndex = 43
        Me.Label41.Text = "Authentication (Optional):"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtAuth
        '
        Me.txtAuth.Location = New System.Drawing.Point(253, 89)
        Me.txtAuth.Name = "txtAuth"
        Me.txtAuth.Size = New System.Drawing.Size(169, 20)
        Me.txtAuth.TabIndex = 42
        '
        'txtPwdVerify
        '
        Me.txtPwdVerify.Location = New System.Drawing.Point(253, 138)
        Me.txtPwdVerify.Name = "txtPwdVerify"
        Me.txtPwdVerify.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPwdVerify.Size = New System.Drawing.Size(169, 20)
        Me.txtPwdVerify.TabIndex = 41
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(16, 141)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(232, 16)
        Me.Label28.TabIndex = 40
        Me.Label28.Text = "Verify Password"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(13, 116)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(235, 16)
        Me.Label27.TabIndex = 39
        Me.Label27.Text = "Administrator Password (optional):"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtPwd
        '
        Me.txtPwd.Location = New System.Drawing.Point(253, 113)
        Me.txtPwd.Name = "txtPwd"
        Me.txtPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPwd.Size = New System.Drawing.Size(169, 20)
        Me.txtPwd.TabIndex = 38
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.Button29)
        Me.TabPage5.Controls.Add(Me.Button28)
        Me.TabPage5.Controls.Add(Me.Button27)
        Me.TabPage5.Controls.Add(Me.Button26)
        Me.TabPage5.Controls.Add(Me.Button25)
        Me.TabPage5.Controls.Add(Me.Label36)
        Me.TabPage5.Controls.Add(Me.Label35)
        Me.TabPage5.Controls.Add(Me.Label34)
        Me.TabPage5.Controls.Add(Me.Label33)
        Me.TabPage5.Controls.Add(Me.ComboBox24)
        Me.TabPage5.Controls.Add(Me.TextBox13)
        Me.TabPage5.Controls.Add(Me.ComboBox23)
        Me.TabPage5.Controls.Add(Me.TextBox11)
        Me.TabPage5.Controls.Add(Me.ListView2)
        Me.TabPage5.Location = New System.Drawing.Point(4, 25)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(501, 244)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Web Maps"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'Button29
        '
        Me.Button29.Location = New System.Drawing.Point(397, 107)
        Me.Button29.Name = "Button29"
        Me.Button29.Size = New System.Drawing.Size(80, 22)
        Me.Button29.TabIndex = 38
        Me.Button29.Text = "Import List"
        Me.Button29.UseVisualStyleBackColor = True
        '
        'Button28
        '
        Me.Button28.Location = New System.Drawing.Point(316, 107)
        Me.Button28.Name = "Button28"
        Me.Button28.Size = New System.Drawing.Size(80, 22)
        Me.Button28.TabIndex = 37
        Me.Button28.Text = "Save List"
        Me.Button28.UseVisualStyleBackColor = True
        '
        'Button27
        '
        Me.Button27.Location = New System.Drawing.Point(222, 107)
        Me.Button27.Name = "Button27"
        Me.Button27.Size = New System.Drawing.Size(61, 22)
        Me.Button27.TabIndex = 36
        Me.Button27.Text = "Delete"
        Me.Button27.UseVisualStyleBackColor = True
        '
        'Button26
        '
        Me.Button26.Location = New System.Drawing.Point(156, 107)
        Me.Button26.Name = "Button26"
        Me.Button26.Size = New System.Drawing.Size(61, 22)
        Me.Button26.TabIndex = 35
        Me.Button26.Text = "Update"
        Me.Button26.UseVisualStyleBackColor = True
        '
        'Button25
        '
        Me.Button25.Location = New System.Drawing.Point(91, 107)
        Me.Button25.Name = "Button25"
        Me.Button25.Size = New System.Drawing.Size(60, 22)
        Me.Button25.TabIndex = 34
        Me.Button25.Text = "Add"
        Me.Button25.UseVisualStyleBackColor = True
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(26, 79)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(54, 13)
        Me.Label36.TabIndex = 33
        Me.Label36.Text = "Projection"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(26, 55)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(29, 13)
        Me.Label35.TabIndex = 32
        Me.Label35.Text = "URL"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(26, 29)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(31, 13)
        Me.Label34.TabIndex = 31
        Me.Label34.Text = "Type"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(26, 5)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(35, 13)
        Me.Label33.TabIndex = 30
        Me.Label33.Text = "Name"
        '
        'ComboBox24
        '
        Me.ComboBox24.FormattingEnabled = True
        Me.ComboBox24.Location = New System.Drawing.Point(91, 79)
        Me.ComboBox24.Name = "ComboBox24"
        Me.ComboBox24.Size = New System.Drawing.Size(386, 21)
        Me.ComboBox24.TabIndex = 29
        '
        'TextBox13
        '
        Me.TextBox13.Location = New System.Drawing.Point(91, 55)
        Me.TextBox13.Name = "TextBox13"
        Me.TextBox13.Size = New System.Drawing.Size(386, 20)
        Me.TextBox13.TabIndex = 28
        '
        'ComboBox23
        '
        Me.ComboBox23.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox23.FormattingEnabled = True
        Me.ComboBox23.Items.AddRange(New Object() {"Google", "ArcIMS", "Bing"})
        Me.ComboBox23.Location = New System.Drawing.Point(91, 29)
        Me.ComboBox23.Name = "ComboBox23"
        Me.ComboBox23.Size = New System.Drawing.Size(386, 21)
        Me.ComboBox23.TabIndex = 27
        '
        'TextBox11
        '
        Me.TextBox11.Location = New System.Drawing.Point(91, 5)
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.Size = New System.Drawing.Size(386, 20)
        Me.TextBox11.TabIndex = 26
        '
        'ListView2
        '
        Me.ListView2.CheckBoxes = True
        Me.ListView2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3, Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader4})
        Me.ListView2.FullRowSelect = True
        Me.ListView2.GridLines = True
        ListViewItem40.StateImageIndex = 0
        ListViewItem41.StateImageIndex = 0
        ListViewItem42.StateImageIndex = 0
        Me.ListView2.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem40, ListViewItem41, ListViewItem42})
        Me.ListView2.Location = New System.Drawing.Point(9, 135)
        Me.ListView2.Name = "ListView2"
        Me.ListView2.Size = New System.Drawing.Size(469, 108)
        Me.ListView2.TabIndex = 25
        Me.ListView2.UseCompatibleStateImageBehavior = False
        Me.ListView2.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Name"
        Me.ColumnHeader3.Width = 114
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Type"
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "URL"
        Me.ColumnHeader6.Width = 200
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Projection"
        Me.ColumnHeader4.Width = 200
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.Button5)
        Me.TabPage4.Controls.Add(Me.Label8)
        Me.TabPage4.Controls.Add(Me.pbar1)
        Me.TabPage4.Controls.Add(Me.butSettings)
        Me.TabPage4.Controls.Add(Me.Label6)
        Me.TabPage4.Controls.Add(Me.butPackage)
        Me.TabPage4.Controls.Add(Me.chkXG)
        Me.TabPage4.Controls.Add(Me.chkGold)
        Me.TabPage4.Controls.Add(Me.ChkMXDPub)
        Me.TabPage4.Controls.Add(Me.Button16)
        Me.TabPage4.Controls.Add(Me.butPublish)
        Me.TabPage4.Controls.Add(Me.txtPubPath)
        Me.TabPage4.Location = New System.Drawing.Point(4, 25)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(501, 244)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Publish"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Enabled = False
        Me.Button5.Location = New System.Drawing.Point(265, 195)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(109, 25)
        Me.Button5.TabIndex = 43
        Me.Button5.Text = "XG Reader"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(8, 200)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(71, 13)
        Me.Label8.TabIndex = 42
        Me.Label8.Text = "Processing... "
        Me.Label8.Visible = False
        '
        'pbar1
        '
        Me.pbar1.Location = New System.Drawing.Point(11, 161)
        Me.pbar1.Name = "pbar1"
        Me.pbar1.Size = New System.Drawing.Size(186, 19)
        Me.pbar1.TabIndex = 41
        Me.pbar1.Visible = False
        '
        'butSettings
        '
        Me.butSettings.Enabled = False
        Me.butSettings.Location = New System.Drawing.Point(265, 161)
        Me.butSettings.Name = "butSettings"
        Me.butSettings.Size = New System.Drawing.Size(109, 25)
        Me.butSettings.TabIndex = 40
        Me.butSettings.Text = "Settings"
        Me.butSettings.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(8, 101)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(149, 16)
        Me.Label6.TabIndex = 39
        Me.Label6.Text = "Published Map File"
        '
        'butPackage
        '
        Me.butPackage.Enabled = False
        Me.butPackage.Location = New System.Drawing.Point(380, 194)
        Me.butPackage.Name = "butPackage"
        Me.butPackage.Size = New System.Drawing.Size(107, 26)
        Me.butPackage.TabIndex = 38
        Me.butPackage.Text = "Package"
        Me.butPackage.UseVisualStyleBackColor = True
        '
        'chkXG
        '
        Me.chkXG.AutoSize = True
        Me.chkXG.Checked = True
        Me.chkXG.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkXG.Enabled = False
        Me.chkXG.Location = New System.Drawing.Point(9, 20)
        Me.chkXG.Name = "chkXG"
        Me.chkXG.Size = New System.Drawing.Size(140, 17)
        Me.chkXG.TabIndex = 33
        Me.chkXG.Text = "Publish for GeoSync XG"
        Me.chkXG.UseVisualStyleBackColor = True
        '
        'chkGold
        '
        Me.chkGold.AutoSize = True
        Me.chkGold.BackColor = System.Drawing.Color.Gold
        Me.chkGold.Location = New System.Drawing.Point(9, 43)
        Me.chkGold.Name = "chkGold"
        Me.chkGold.Size = New System.Drawing.Size(174, 17)
        Me.chkGold.TabIndex = 32
        Me.chkGold.Text = "Publish GeoSync XG Gold Map"
        Me.chkGold.UseVisualStyleBackColor = False
        '
        'ChkMXDPub
        '
        Me.ChkMXDPub.AutoSize = True
        Me.ChkMXDPub.Location = New System.Drawing.Point(9, 66)
        Me.ChkMXDPub.Name = "ChkMXDPub"
        Me.ChkMXDPub.Size = New System.Drawing.Size(186, 17)
        Me.ChkMXDPub.TabIndex = 31
        Me.ChkMXDPub.Text = "Publish MXD for GeoSync XG Pro"
        Me.ChkMXDPub.UseVisualStyleBackColor = True
        Me.ChkMXDPub.Visible = False
        '
        'Button16
        '
        Me.Button16.Location = New System.Drawing.Point(465, 118)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(24, 22)
        Me.Button16.TabIndex = 25
        Me.Button16.Text = "..."
        '
        'butPublish
        '
        Me.butPublish.Enabled = False
        Me.butPublish.Location = New System.Drawing.Point(380, 161)
        Me.butPublish.Name = "butPublish"
        Me.butPublish.Size = New System.Drawing.Size(107, 25)
        Me.butPublish.TabIndex = 24
        Me.butPublish.Text = "Publish"
        '
        'txtPubPath
        '
        Me.txtPubPath.Location = New System.Drawing.Point(9, 120)
        Me.txtPubPath.Name = "txtPubPath"
        Me.txtPubPath.ReadOnly = True
        Me.txtPubPath.Size = New System.Drawing.Size(449, 20)
        Me.txtPubPath.TabIndex = 23
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.treeImport)
        Me.TabPage7.Location = New System.Drawing.Point(4, 25)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage7.Size = New System.Drawing.Size(501, 244)
        Me.TabPage7.TabIndex = 6
        Me.TabPage7.Text = "Import Report"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'treeImport
        '
        Me.treeImport.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.treeImport.ImageIndex = 0
        Me.treeImport.ImageList = Me.ImageList1
        Me.treeImport.Location = New System.Drawing.Point(13, 12)
        Me.treeImport.Name = "treeImport"
        TreeNode1.Name = "Node0"
        TreeNode1.Text = "Import Settings Report"
        Me.treeImport.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode1})
        Me.treeImport.SelectedImageIndex = 0
        Me.treeImport.Size = New System.Drawing.Size(475, 221)
        Me.treeImport.TabIndex = 0
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "folder.png")
        Me.ImageList1.Images.SetKeyName(1, "transform.png")
        Me.ImageList1.Images.SetKeyName(2, "check2.png")
        Me.ImageList1.Images.SetKeyName(3, "error.png")
        Me.ImageList1.Images.SetKeyName(4, "arrow_right_blue.png")
        '
        'butMediaSetup
        '
        Me.butMediaSetup.Location = New System.Drawing.Point(153, 352)
        Me.butMediaSetup.Name = "butMediaSetup"
        Me.butMediaSetup.Size = New System.Drawing.Size(109, 31)
        Me.butMediaSetup.TabIndex = 44
        Me.butMediaSetup.Text = "Media Setup"
        Me.butMediaSetup.UseVisualStyleBackColor = True
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(481, 25)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(24, 21)
        Me.Button9.TabIndex = 8
        Me.Button9.Text = "..."
        '
        'txtPickFile
        '
        Me.txtPickFile.Location = New System.Drawing.Point(11, 20)
        Me.txtPickFile.Name = "txtPickFile"
        Me.txtPickFile.ReadOnly = True
        Me.txtPickFile.Size = New System.Drawing.Size(449, 20)
        Me.txtPickFile.TabIndex = 7
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(396, 352)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(109, 31)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Close"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(281, 352)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(109, 31)
        Me.Button2.TabIndex = 2
        Me.Button2.Text = "Help"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'txtProjection
        '
        Me.txtProjection.Location = New System.Drawing.Point(23, 389)
        Me.txtProjection.Name = "txtProjection"
        Me.txtProjection.ReadOnly = True
        Me.txtProjection.Size = New System.Drawing.Size(480, 20)
        Me.txtProjection.TabIndex = 10
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(22, 370)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(149, 16)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Projection"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtPickFile)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(509, 61)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Import Settings"
        '
        'frmXGPub41
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(532, 449)
        Me.ControlBox = False
        Me.Controls.Add(Me.butMediaSetup)
        Me.Controls.Add(Me.txtProjection)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Button9)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmXGPub41"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "GeoSync XG Publisher (10.0)"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.TabPage7.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
