Partial Class frmMediaSetup
    Inherits System.Windows.Forms.Form

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents butBrowse As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonAdd As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabelDS As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabelSRC As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents butSourceUpdate As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtBoxSourceDataset As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtBoxSourcePath As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtBoxSourceType As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtBoxSourceID As System.Windows.Forms.TextBox
    Friend WithEvents labSourceFound As System.Windows.Forms.Label
    Friend WithEvents txtBoxImagePath As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents butMediaUpdate As System.Windows.Forms.Button
    Friend WithEvents txtBoxMediaWS As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cboMediaFields As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cboMediaFolder As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cboMediaType As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonLinkAdd As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonLinkDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonLinkUp As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonLinkDown As System.Windows.Forms.ToolStripButton
    Friend WithEvents butLinkTest As System.Windows.Forms.Button
    Friend WithEvents butLinkUpdate As System.Windows.Forms.Button
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents cboDefLinkField As System.Windows.Forms.ComboBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtBoxLinkImage As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents cboLinkFieldName As System.Windows.Forms.ComboBox
    ' The layout of the setup form: media sources tree with source, media and linked-table tabs, the
    ' media files tree and the settings tab.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.butBrowse = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonAdd = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonDelete = New System.Windows.Forms.ToolStripButton()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabelDS = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabelSRC = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.butSourceUpdate = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtBoxSourceDataset = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtBoxSourcePath = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtBoxSourceType = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtBoxSourceID = New System.Windows.Forms.TextBox()
        Me.labSourceFound = New System.Windows.Forms.Label()
        Me.txtBoxImagePath = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.butMediaUpdate = New System.Windows.Forms.Button()
        Me.txtBoxMediaWS = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cboMediaFields = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cboMediaFolder = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cboMediaType = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonLinkAdd = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonLinkDelete = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonLinkUp = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonLinkDown = New System.Windows.Forms.ToolStripButton()
        Me.butLinkTest = New System.Windows.Forms.Button()
        Me.butLinkUpdate = New System.Windows.Forms.Button()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.cboDefLinkField = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtBoxLinkImage = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cboLinkFieldName = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtBoxLinkDS = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cboLinkTable = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtBoxLinkName = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.panInfo = New System.Windows.Forms.Panel()
        Me.butDSBrowse = New System.Windows.Forms.Button()
        Me.butImageBrowse = New System.Windows.Forms.Button()
        Me.cboLinkShpField = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.butBrowseImage2 = New System.Windows.Forms.Button()
        Me.LinkLabelGeoSearchHelp = New System.Windows.Forms.LinkLabel()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.txtMediaBasePath = New System.Windows.Forms.TextBox()
        Me.ListBox2 = New System.Windows.Forms.ListBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.TreeView2 = New System.Windows.Forms.TreeView()
        Me.StatusStrip2 = New System.Windows.Forms.StatusStrip()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ToolStripMenuItemRefresh = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.FlagMissingFilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.StatusStrip3 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripButtonLoadGrid = New System.Windows.Forms.ToolStripButton()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.butSearch = New System.Windows.Forms.Button()
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.butLinkSearch = New System.Windows.Forms.Button()
        Me.txtBoxLinkSearch = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.butIPSShared = New System.Windows.Forms.Button()
        Me.txtIPSShared = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.butGsGoPath = New System.Windows.Forms.Button()
        Me.txtGsGo = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.components = New System.ComponentModel.Container()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList1.Images.Add("source", New System.Drawing.Bitmap(16, 16))
        Me.ImageList1.Images.Add("dataset", New System.Drawing.Bitmap(16, 16))
        Me.ImageList1.Images.Add("linked", New System.Drawing.Bitmap(16, 16))
        Me.ImageList1.Images.Add("web", New System.Drawing.Bitmap(16, 16))
        Me.ImageList1.Images.Add("library", New System.Drawing.Bitmap(16, 16))
        Me.TreeView1.ImageList = Me.ImageList1
        Me.labSourceFound.ImageList = Me.ImageList1
        Me.labSourceFound.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Panel1.Name = "Panel1"
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.butBrowse.Name = "butBrowse"
        Me.butBrowse.Text = "..."
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Media Sources Database:"
        Me.TextBox1.Name = "TextBox1"
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.TreeView1.Name = "TreeView1"
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStripButtonAdd.Name = "ToolStripButtonAdd"
        Me.ToolStripButtonAdd.Text = "Add"
        Me.ToolStripButtonDelete.Name = "ToolStripButtonDelete"
        Me.ToolStripButtonDelete.Text = "Delete"
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.ToolStripStatusLabelDS.Name = "ToolStripStatusLabelDS"
        Me.ToolStripStatusLabelDS.Text = ""
        Me.ToolStripStatusLabelSRC.Name = "ToolStripStatusLabelSRC"
        Me.ToolStripStatusLabelSRC.Text = ""
        Me.TabControl1.Name = "TabControl1"
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Text = "Source"
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Text = "Media"
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Text = "Linked Tables"
        Me.Panel2.Name = "Panel2"
        Me.butSourceUpdate.Name = "butSourceUpdate"
        Me.butSourceUpdate.Text = "Update"
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "Source Dataset:"
        Me.txtBoxSourceDataset.Name = "txtBoxSourceDataset"
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "Source Path:"
        Me.txtBoxSourcePath.Name = "txtBoxSourcePath"
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Source Type:"
        Me.txtBoxSourceType.Name = "txtBoxSourceType"
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Source ID:"
        Me.txtBoxSourceID.Name = "txtBoxSourceID"
        Me.labSourceFound.Name = "labSourceFound"
        Me.labSourceFound.Text = ""
        Me.txtBoxImagePath.Name = "txtBoxImagePath"
        Me.Label10.Name = "Label10"
        Me.Label10.Text = "Image Path:"
        Me.Panel3.Name = "Panel3"
        Me.butMediaUpdate.Name = "butMediaUpdate"
        Me.butMediaUpdate.Text = "Update"
        Me.txtBoxMediaWS.Name = "txtBoxMediaWS"
        Me.Label9.Name = "Label9"
        Me.Label9.Text = "Media Workspace:"
        Me.cboMediaFields.Name = "cboMediaFields"
        Me.Label8.Name = "Label8"
        Me.Label8.Text = "Media Field:"
        Me.cboMediaFolder.Name = "cboMediaFolder"
        Me.Label7.Name = "Label7"
        Me.Label7.Text = "Media Folder:"
        Me.cboMediaType.Name = "cboMediaType"
        Me.Label6.Name = "Label6"
        Me.Label6.Text = "Media Type:"
        Me.Panel4.Name = "Panel4"
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.ListBox1.Name = "ListBox1"
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStripButtonLinkAdd.Name = "ToolStripButtonLinkAdd"
        Me.ToolStripButtonLinkAdd.Text = "Add"
        Me.ToolStripButtonLinkDelete.Name = "ToolStripButtonLinkDelete"
        Me.ToolStripButtonLinkDelete.Text = "Delete"
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripButtonLinkUp.Name = "ToolStripButtonLinkUp"
        Me.ToolStripButtonLinkUp.Text = "Up"
        Me.ToolStripButtonLinkDown.Name = "ToolStripButtonLinkDown"
        Me.ToolStripButtonLinkDown.Text = "Down"
        Me.butLinkTest.Name = "butLinkTest"
        Me.butLinkTest.Text = "Test"
        Me.butLinkUpdate.Name = "butLinkUpdate"
        Me.butLinkUpdate.Text = "Update"
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Text = "Allow Delete"
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Text = "Allow Add"
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Text = "Allow Update"
        Me.cboDefLinkField.Name = "cboDefLinkField"
        Me.Label16.Name = "Label16"
        Me.Label16.Text = "Default Field:"
        Me.txtBoxLinkImage.Name = "txtBoxLinkImage"
        Me.Label15.Name = "Label15"
        Me.Label15.Text = "Image Path:"
        Me.cboLinkFieldName.Name = "cboLinkFieldName"
        Me.Label14.Name = "Label14"
        Me.Label14.Text = "Link Field:"
        Me.txtBoxLinkDS.Name = "txtBoxLinkDS"
        Me.Label13.Name = "Label13"
        Me.Label13.Text = "Data Source:"
        Me.cboLinkTable.Name = "cboLinkTable"
        Me.Label12.Name = "Label12"
        Me.Label12.Text = "Table:"
        Me.txtBoxLinkName.Name = "txtBoxLinkName"
        Me.Label11.Name = "Label11"
        Me.Label11.Text = "Button Name:"
        Me.TabControl2.Name = "TabControl2"
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Text = "Media Sources"
        Me.panInfo.Name = "panInfo"
        Me.butDSBrowse.Name = "butDSBrowse"
        Me.butDSBrowse.Text = "..."
        Me.butImageBrowse.Name = "butImageBrowse"
        Me.butImageBrowse.Text = "..."
        Me.cboLinkShpField.Name = "cboLinkShpField"
        Me.Label17.Name = "Label17"
        Me.Label17.Text = "Layer Field:"
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.butBrowseImage2.Name = "butBrowseImage2"
        Me.butBrowseImage2.Text = "..."
        Me.LinkLabelGeoSearchHelp.Name = "LinkLabelGeoSearchHelp"
        Me.LinkLabelGeoSearchHelp.Text = "Help"
        Me.Button2.Name = "Button2"
        Me.Button2.Text = "Save Path"
        Me.Button1.Name = "Button1"
        Me.Button1.Text = "..."
        Me.txtMediaBasePath.Name = "txtMediaBasePath"
        Me.ListBox2.Name = "ListBox2"
        Me.Button3.Name = "Button3"
        Me.Button3.Text = "Reload Categories"
        Me.Label19.Name = "Label19"
        Me.Label19.Text = "Media Base Path:"
        Me.Label18.Name = "Label18"
        Me.Label18.Text = "Media Folders:"
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Text = "Media Files"
        Me.TreeView2.Name = "TreeView2"
        Me.StatusStrip2.Name = "StatusStrip2"
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.ToolStripMenuItemRefresh.Name = "ToolStripMenuItemRefresh"
        Me.ToolStripMenuItemRefresh.Text = "Refresh"
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Text = "Tools"
        Me.FlagMissingFilesToolStripMenuItem.Name = "FlagMissingFilesToolStripMenuItem"
        Me.FlagMissingFilesToolStripMenuItem.Text = "Flag Missing Files"
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Text = "Settings"
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.StatusStrip3.Name = "StatusStrip3"
        Me.ToolStripButtonLoadGrid.Name = "ToolStripButtonLoadGrid"
        Me.ToolStripButtonLoadGrid.Text = "Load"
        Me.Button4.Name = "Button4"
        Me.Button4.Text = "..."
        Me.butSearch.Name = "butSearch"
        Me.butSearch.Text = "Search"
        Me.txtSearch.Name = "txtSearch"
        Me.Label21.Name = "Label21"
        Me.Label21.Text = "Search:"
        Me.butLinkSearch.Name = "butLinkSearch"
        Me.butLinkSearch.Text = "..."
        Me.txtBoxLinkSearch.Name = "txtBoxLinkSearch"
        Me.Label20.Name = "Label20"
        Me.Label20.Text = "Link Search:"
        Me.Button5.Name = "Button5"
        Me.Button5.Text = "Clear"
        Me.butIPSShared.Name = "butIPSShared"
        Me.butIPSShared.Text = "..."
        Me.txtIPSShared.Name = "txtIPSShared"
        Me.Label23.Name = "Label23"
        Me.Label23.Text = "IPS Shared Path:"
        Me.butGsGoPath.Name = "butGsGoPath"
        Me.butGsGoPath.Text = "..."
        Me.txtGsGo.Name = "txtGsGo"
        Me.Label22.Name = "Label22"
        Me.Label22.Text = "GsGo Path:"
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonAdd, Me.ToolStripButtonDelete})
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabelDS, Me.ToolStripStatusLabelSRC})
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonLinkAdd, Me.ToolStripButtonLinkDelete, Me.ToolStripSeparator1, Me.ToolStripButtonLinkUp, Me.ToolStripButtonLinkDown, Me.ToolStripSeparator2})
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemRefresh, Me.ToolStripMenuItem1})
        Me.StatusStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripProgressBar1})
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonLoadGrid})
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FlagMissingFilesToolStripMenuItem})
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Controls.Add(Me.TabControl2)
        Me.StatusStrip1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Controls.Add(Me.StatusStrip1)
        Me.TabControl2.Controls.Add(Me.TabPage4)
        Me.TabControl2.Controls.Add(Me.TabPage5)
        Me.TabControl2.Controls.Add(Me.TabPage6)
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabPage4.Controls.Add(Me.SplitContainer1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TabPage4.Controls.Add(Me.Panel1)
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer2)
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Panel1.Controls.Add(Me.TreeView1)
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Top
        Me.SplitContainer2.Panel1.Controls.Add(Me.ToolStrip1)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Panel2.Controls.Add(Me.TabControl1)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabPage1.Controls.Add(Me.Panel2)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabPage2.Controls.Add(Me.Panel3)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabPage3.Controls.Add(Me.Panel4)
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Controls.Add(Me.SplitContainer3)
        Me.ListBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Panel1.Controls.Add(Me.ListBox1)
        Me.ToolStrip2.Dock = System.Windows.Forms.DockStyle.Top
        Me.SplitContainer3.Panel1.Controls.Add(Me.ToolStrip2)
        Me.panInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Panel2.Controls.Add(Me.panInfo)
        Me.TreeView2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabPage5.Controls.Add(Me.TreeView2)
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TabPage5.Controls.Add(Me.MenuStrip1)
        Me.StatusStrip2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TabPage5.Controls.Add(Me.StatusStrip2)
        Me.ToolStrip3.Dock = System.Windows.Forms.DockStyle.Top
        Me.TabPage6.Controls.Add(Me.ToolStrip3)
        Me.StatusStrip3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TabPage6.Controls.Add(Me.StatusStrip3)
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Size = New System.Drawing.Size(110, 21)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.TextBox1.Location = New System.Drawing.Point(124, 8)
        Me.TextBox1.Size = New System.Drawing.Size(220, 21)
        Me.Panel1.Controls.Add(Me.TextBox1)
        Me.butBrowse.Location = New System.Drawing.Point(350, 8)
        Me.butBrowse.Size = New System.Drawing.Size(30, 23)
        Me.Panel1.Controls.Add(Me.butBrowse)
        Me.Label19.Location = New System.Drawing.Point(8, 8)
        Me.Label19.Size = New System.Drawing.Size(110, 21)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Label19)
        Me.txtMediaBasePath.Location = New System.Drawing.Point(8, 35)
        Me.txtMediaBasePath.Size = New System.Drawing.Size(220, 21)
        Me.SplitContainer2.Panel2.Controls.Add(Me.txtMediaBasePath)
        Me.Button1.Location = New System.Drawing.Point(234, 35)
        Me.Button1.Size = New System.Drawing.Size(30, 23)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Button1)
        Me.Label18.Location = New System.Drawing.Point(8, 62)
        Me.Label18.Size = New System.Drawing.Size(110, 21)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Label18)
        Me.ListBox2.Location = New System.Drawing.Point(8, 89)
        Me.ListBox2.Size = New System.Drawing.Size(240, 120)
        Me.SplitContainer2.Panel2.Controls.Add(Me.ListBox2)
        Me.Button3.Location = New System.Drawing.Point(8, 215)
        Me.Button3.Size = New System.Drawing.Size(110, 23)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Button3)
        Me.Button2.Location = New System.Drawing.Point(124, 215)
        Me.Button2.Size = New System.Drawing.Size(90, 23)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Button2)
        Me.Label2.Location = New System.Drawing.Point(8, 8)
        Me.Label2.Size = New System.Drawing.Size(110, 21)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.txtBoxSourceID.Location = New System.Drawing.Point(124, 8)
        Me.txtBoxSourceID.Size = New System.Drawing.Size(220, 21)
        Me.Panel2.Controls.Add(Me.txtBoxSourceID)
        Me.Label3.Location = New System.Drawing.Point(8, 35)
        Me.Label3.Size = New System.Drawing.Size(110, 21)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.txtBoxSourceType.Location = New System.Drawing.Point(124, 35)
        Me.txtBoxSourceType.Size = New System.Drawing.Size(220, 21)
        Me.Panel2.Controls.Add(Me.txtBoxSourceType)
        Me.Label4.Location = New System.Drawing.Point(8, 62)
        Me.Label4.Size = New System.Drawing.Size(110, 21)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.txtBoxSourcePath.Location = New System.Drawing.Point(124, 62)
        Me.txtBoxSourcePath.Size = New System.Drawing.Size(220, 21)
        Me.Panel2.Controls.Add(Me.txtBoxSourcePath)
        Me.Label5.Location = New System.Drawing.Point(8, 89)
        Me.Label5.Size = New System.Drawing.Size(110, 21)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.txtBoxSourceDataset.Location = New System.Drawing.Point(124, 89)
        Me.txtBoxSourceDataset.Size = New System.Drawing.Size(220, 21)
        Me.Panel2.Controls.Add(Me.txtBoxSourceDataset)
        Me.labSourceFound.Location = New System.Drawing.Point(8, 116)
        Me.labSourceFound.Size = New System.Drawing.Size(110, 21)
        Me.Panel2.Controls.Add(Me.labSourceFound)
        Me.butSourceUpdate.Location = New System.Drawing.Point(124, 116)
        Me.butSourceUpdate.Size = New System.Drawing.Size(90, 23)
        Me.Panel2.Controls.Add(Me.butSourceUpdate)
        Me.Label6.Location = New System.Drawing.Point(8, 8)
        Me.Label6.Size = New System.Drawing.Size(110, 21)
        Me.Panel3.Controls.Add(Me.Label6)
        Me.cboMediaType.Location = New System.Drawing.Point(124, 8)
        Me.cboMediaType.Size = New System.Drawing.Size(220, 21)
        Me.Panel3.Controls.Add(Me.cboMediaType)
        Me.Label7.Location = New System.Drawing.Point(8, 35)
        Me.Label7.Size = New System.Drawing.Size(110, 21)
        Me.Panel3.Controls.Add(Me.Label7)
        Me.cboMediaFolder.Location = New System.Drawing.Point(124, 35)
        Me.cboMediaFolder.Size = New System.Drawing.Size(220, 21)
        Me.Panel3.Controls.Add(Me.cboMediaFolder)
        Me.Button4.Location = New System.Drawing.Point(350, 35)
        Me.Button4.Size = New System.Drawing.Size(30, 23)
        Me.Panel3.Controls.Add(Me.Button4)
        Me.Label8.Location = New System.Drawing.Point(8, 62)
        Me.Label8.Size = New System.Drawing.Size(110, 21)
        Me.Panel3.Controls.Add(Me.Label8)
        Me.cboMediaFields.Location = New System.Drawing.Point(124, 62)
        Me.cboMediaFields.Size = New System.Drawing.Size(220, 21)
        Me.Panel3.Controls.Add(Me.cboMediaFields)
        Me.Label9.Location = New System.Drawing.Point(8, 89)
        Me.Label9.Size = New System.Drawing.Size(110, 21)
        Me.Panel3.Controls.Add(Me.Label9)
        Me.txtBoxMediaWS.Location = New System.Drawing.Point(124, 89)
        Me.txtBoxMediaWS.Size = New System.Drawing.Size(220, 21)
        Me.Panel3.Controls.Add(Me.txtBoxMediaWS)
        Me.Label10.Location = New System.Drawing.Point(8, 116)
        Me.Label10.Size = New System.Drawing.Size(110, 21)
        Me.Panel3.Controls.Add(Me.Label10)
        Me.txtBoxImagePath.Location = New System.Drawing.Point(124, 116)
        Me.txtBoxImagePath.Size = New System.Drawing.Size(220, 21)
        Me.Panel3.Controls.Add(Me.txtBoxImagePath)
        Me.butBrowseImage2.Location = New System.Drawing.Point(350, 116)
        Me.butBrowseImage2.Size = New System.Drawing.Size(30, 23)
        Me.Panel3.Controls.Add(Me.butBrowseImage2)
        Me.butMediaUpdate.Location = New System.Drawing.Point(8, 143)
        Me.butMediaUpdate.Size = New System.Drawing.Size(90, 23)
        Me.Panel3.Controls.Add(Me.butMediaUpdate)
        Me.Label11.Location = New System.Drawing.Point(8, 8)
        Me.Label11.Size = New System.Drawing.Size(110, 21)
        Me.panInfo.Controls.Add(Me.Label11)
        Me.txtBoxLinkName.Location = New System.Drawing.Point(124, 8)
        Me.txtBoxLinkName.Size = New System.Drawing.Size(220, 21)
        Me.panInfo.Controls.Add(Me.txtBoxLinkName)
        Me.Label13.Location = New System.Drawing.Point(8, 35)
        Me.Label13.Size = New System.Drawing.Size(110, 21)
        Me.panInfo.Controls.Add(Me.Label13)
        Me.txtBoxLinkDS.Location = New System.Drawing.Point(124, 35)
        Me.txtBoxLinkDS.Size = New System.Drawing.Size(220, 21)
        Me.panInfo.Controls.Add(Me.txtBoxLinkDS)
        Me.butDSBrowse.Location = New System.Drawing.Point(350, 35)
        Me.butDSBrowse.Size = New System.Drawing.Size(30, 23)
        Me.panInfo.Controls.Add(Me.butDSBrowse)
        Me.Label12.Location = New System.Drawing.Point(8, 62)
        Me.Label12.Size = New System.Drawing.Size(110, 21)
        Me.panInfo.Controls.Add(Me.Label12)
        Me.cboLinkTable.Location = New System.Drawing.Point(124, 62)
        Me.cboLinkTable.Size = New System.Drawing.Size(220, 21)
        Me.panInfo.Controls.Add(Me.cboLinkTable)
        Me.Label14.Location = New System.Drawing.Point(8, 89)
        Me.Label14.Size = New System.Drawing.Size(110, 21)
        Me.panInfo.Controls.Add(Me.Label14)
        Me.cboLinkFieldName.Location = New System.Drawing.Point(124, 89)
        Me.cboLinkFieldName.Size = New System.Drawing.Size(220, 21)
        Me.panInfo.Controls.Add(Me.cboLinkFieldName)
        Me.Label17.Location = New System.Drawing.Point(8, 116)
        Me.Label17.Size = New System.Drawing.Size(110, 21)
        Me.panInfo.Controls.Add(Me.Label17)
        Me.cboLinkShpField.Location = New System.Drawing.Point(124, 116)
        Me.cboLinkShpField.Size = New System.Drawing.Size(220, 21)
        Me.panInfo.Controls.Add(Me.cboLinkShpField)
        Me.Label16.Location = New System.Drawing.Point(8, 143)
        Me.Label16.Size = New System.Drawing.Size(110, 21)
        Me.panInfo.Controls.Add(Me.Label16)
        Me.cboDefLinkField.Location = New System.Drawing.Point(124, 143)
        Me.cboDefLinkField.Size = New System.Drawing.Size(220, 21)
        Me.panInfo.Controls.Add(Me.cboDefLinkField)
        Me.Label15.Location = New System.Drawing.Point(8, 170)
        Me.Label15.Size = New System.Drawing.Size(110, 21)
        Me.panInfo.Controls.Add(Me.Label15)
        Me.txtBoxLinkImage.Location = New System.Drawing.Point(124, 170)
        Me.txtBoxLinkImage.Size = New System.Drawing.Size(220, 21)
        Me.panInfo.Controls.Add(Me.txtBoxLinkImage)
        Me.butImageBrowse.Location = New System.Drawing.Point(350, 170)
        Me.butImageBrowse.Size = New System.Drawing.Size(30, 23)
        Me.panInfo.Controls.Add(Me.butImageBrowse)
        Me.Label20.Location = New System.Drawing.Point(8, 197)
        Me.Label20.Size = New System.Drawing.Size(110, 21)
        Me.panInfo.Controls.Add(Me.Label20)
        Me.txtBoxLinkSearch.Location = New System.Drawing.Point(124, 197)
        Me.txtBoxLinkSearch.Size = New System.Drawing.Size(220, 21)
        Me.panInfo.Controls.Add(Me.txtBoxLinkSearch)
        Me.butLinkSearch.Location = New System.Drawing.Point(350, 197)
        Me.butLinkSearch.Size = New System.Drawing.Size(30, 23)
        Me.panInfo.Controls.Add(Me.butLinkSearch)
        Me.CheckBox1.Location = New System.Drawing.Point(8, 224)
        Me.CheckBox1.Size = New System.Drawing.Size(100, 21)
        Me.panInfo.Controls.Add(Me.CheckBox1)
        Me.CheckBox2.Location = New System.Drawing.Point(114, 224)
        Me.CheckBox2.Size = New System.Drawing.Size(100, 21)
        Me.panInfo.Controls.Add(Me.CheckBox2)
        Me.CheckBox3.Location = New System.Drawing.Point(220, 224)
        Me.CheckBox3.Size = New System.Drawing.Size(100, 21)
        Me.panInfo.Controls.Add(Me.CheckBox3)
        Me.butLinkTest.Location = New System.Drawing.Point(8, 251)
        Me.butLinkTest.Size = New System.Drawing.Size(90, 23)
        Me.panInfo.Controls.Add(Me.butLinkTest)
        Me.butLinkUpdate.Location = New System.Drawing.Point(104, 251)
        Me.butLinkUpdate.Size = New System.Drawing.Size(90, 23)
        Me.panInfo.Controls.Add(Me.butLinkUpdate)
        Me.Label22.Location = New System.Drawing.Point(8, 35)
        Me.Label22.Size = New System.Drawing.Size(110, 21)
        Me.TabPage6.Controls.Add(Me.Label22)
        Me.txtGsGo.Location = New System.Drawing.Point(124, 35)
        Me.txtGsGo.Size = New System.Drawing.Size(220, 21)
        Me.TabPage6.Controls.Add(Me.txtGsGo)
        Me.butGsGoPath.Location = New System.Drawing.Point(350, 35)
        Me.butGsGoPath.Size = New System.Drawing.Size(30, 23)
        Me.TabPage6.Controls.Add(Me.butGsGoPath)
        Me.Label23.Location = New System.Drawing.Point(8, 62)
        Me.Label23.Size = New System.Drawing.Size(110, 21)
        Me.TabPage6.Controls.Add(Me.Label23)
        Me.txtIPSShared.Location = New System.Drawing.Point(124, 62)
        Me.txtIPSShared.Size = New System.Drawing.Size(220, 21)
        Me.TabPage6.Controls.Add(Me.txtIPSShared)
        Me.butIPSShared.Location = New System.Drawing.Point(350, 62)
        Me.butIPSShared.Size = New System.Drawing.Size(30, 23)
        Me.TabPage6.Controls.Add(Me.butIPSShared)
        Me.Label21.Location = New System.Drawing.Point(8, 89)
        Me.Label21.Size = New System.Drawing.Size(110, 21)
        Me.TabPage6.Controls.Add(Me.Label21)
        Me.txtSearch.Location = New System.Drawing.Point(124, 89)
        Me.txtSearch.Size = New System.Drawing.Size(220, 21)
        Me.TabPage6.Controls.Add(Me.txtSearch)
        Me.butSearch.Location = New System.Drawing.Point(350, 89)
        Me.butSearch.Size = New System.Drawing.Size(90, 23)
        Me.TabPage6.Controls.Add(Me.butSearch)
        Me.Button5.Location = New System.Drawing.Point(104, 116)
        Me.Button5.Size = New System.Drawing.Size(90, 23)
        Me.TabPage6.Controls.Add(Me.Button5)
        Me.LinkLabelGeoSearchHelp.Location = New System.Drawing.Point(200, 116)
        Me.LinkLabelGeoSearchHelp.Size = New System.Drawing.Size(60, 21)
        Me.TabPage6.Controls.Add(Me.LinkLabelGeoSearchHelp)
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.TabPage4.Size = New System.Drawing.Size(813, 512)
        Me.SplitContainer2.SplitterDistance = 160
        Me.SplitContainer1.SplitterDistance = 260
        Me.SplitContainer3.Panel1MinSize = 220
        Me.panInfo.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(940, 560)
        Me.Name = "frmMediaSetup"
        Me.Text = "Media Setup"
    End Sub
End Class
