<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWebMap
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
        Dim ListViewItem3 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"IxtaVik", "URL", "http://www.ixtavik.com", ""}, -1)
        Dim ListViewItem4 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"Bing Maps", "Bing", "Bing", "GCS_WGS_1984"}, -1)
        Dim ListViewItem5 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"Google Maps", "Google", "http://www.google.com/maps", "GCS_WGS_1984"}, -1)
        Dim ListViewItem6 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"KY Commonwealth Map", "ArcIMS", "http://kygeonet.ky.gov/tcm/viewer.htm", "C:\_xgpersonallayers\common\Projections\NAD 1983 StatePlane Kentucky FIPS 1600 (Feet).prj"}, -1)
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWebMap))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.WebBrowser4 = New System.Windows.Forms.WebBrowser
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.WebBrowser2 = New System.Windows.Forms.WebBrowser
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.WebBrowser3 = New System.Windows.Forms.WebBrowser
        Me.TabPage6 = New System.Windows.Forms.TabPage
        Me.panSettings = New System.Windows.Forms.Panel
        Me.combobox24 = New System.Windows.Forms.TextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button29 = New System.Windows.Forms.Button
        Me.Button28 = New System.Windows.Forms.Button
        Me.Button27 = New System.Windows.Forms.Button
        Me.Button26 = New System.Windows.Forms.Button
        Me.Button25 = New System.Windows.Forms.Button
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.TextBox13 = New System.Windows.Forms.TextBox
        Me.ComboBox23 = New System.Windows.Forms.ComboBox
        Me.TextBox11 = New System.Windows.Forms.TextBox
        Me.ListView2 = New System.Windows.Forms.ListView
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.tlStripWebRefresh = New System.Windows.Forms.Button
        Me.tlStripMap = New System.Windows.Forms.Button
        Me.tlStripWebCancel = New System.Windows.Forms.Button
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.LinkLabelWebMapHelp = New System.Windows.Forms.LinkLabel
        Me.LabelUpdate2 = New System.Windows.Forms.Label
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.butZoomTo = New System.Windows.Forms.Button
        Me.Panel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.panSettings.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TabControl1)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.Panel4)
        Me.Panel1.Controls.Add(Me.StatusStrip1)
        Me.Panel1.Controls.Add(Me.MenuStrip1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(729, 572)
        Me.Panel1.TabIndex = 0
        '
        'TabControl1
        '
        Me.TabControl1.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 78)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(729, 472)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.WebBrowser4)
        Me.TabPage4.Location = New System.Drawing.Point(4, 27)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(721, 441)
        Me.TabPage4.TabIndex = 6
        Me.TabPage4.Text = "Web4"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'WebBrowser4
        '
        Me.WebBrowser4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser4.Location = New System.Drawing.Point(0, 0)
        Me.WebBrowser4.MinimumSize = New System.Drawing.Size(23, 23)
        Me.WebBrowser4.Name = "WebBrowser4"
        Me.WebBrowser4.ScriptErrorsSuppressed = True
        Me.WebBrowser4.Size = New System.Drawing.Size(721, 441)
        Me.WebBrowser4.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.WebBrowser1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 27)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(721, 441)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Web1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser1.Location = New System.Drawing.Point(3, 3)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(23, 23)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.ScriptErrorsSuppressed = True
        Me.WebBrowser1.Size = New System.Drawing.Size(715, 435)
        Me.WebBrowser1.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.WebBrowser2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 27)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(721, 441)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Web2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'WebBrowser2
        '
        Me.WebBrowser2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser2.Location = New System.Drawing.Point(3, 3)
        Me.WebBrowser2.MinimumSize = New System.Drawing.Size(23, 23)
        Me.WebBrowser2.Name = "WebBrowser2"
        Me.WebBrowser2.ScriptErrorsSuppressed = True
        Me.WebBrowser2.Size = New System.Drawing.Size(715, 435)
        Me.WebBrowser2.TabIndex = 0
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.WebBrowser3)
        Me.TabPage3.Location = New System.Drawing.Point(4, 27)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(721, 441)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Web3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'WebBrowser3
        '
        Me.WebBrowser3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser3.Location = New System.Drawing.Point(0, 0)
        Me.WebBrowser3.MinimumSize = New System.Drawing.Size(23, 23)
        Me.WebBrowser3.Name = "WebBrowser3"
        Me.WebBrowser3.ScriptErrorsSuppressed = True
        Me.WebBrowser3.Size = New System.Drawing.Size(721, 441)
        Me.WebBrowser3.TabIndex = 0
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.panSettings)
        Me.TabPage6.Location = New System.Drawing.Point(4, 27)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(721, 441)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "Settings"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'panSettings
        '
        Me.panSettings.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.panSettings.Controls.Add(Me.combobox24)
        Me.panSettings.Controls.Add(Me.Button1)
        Me.panSettings.Controls.Add(Me.Button29)
        Me.panSettings.Controls.Add(Me.Button28)
        Me.panSettings.Controls.Add(Me.Button27)
        Me.panSettings.Controls.Add(Me.Button26)
        Me.panSettings.Controls.Add(Me.Button25)
        Me.panSettings.Controls.Add(Me.Label36)
        Me.panSettings.Controls.Add(Me.Label35)
        Me.panSettings.Controls.Add(Me.Label34)
        Me.panSettings.Controls.Add(Me.Label33)
        Me.panSettings.Controls.Add(Me.TextBox13)
        Me.panSettings.Controls.Add(Me.ComboBox23)
        Me.panSettings.Controls.Add(Me.TextBox11)
        Me.panSettings.Controls.Add(Me.ListView2)
        Me.panSettings.Enabled = False
        Me.panSettings.Location = New System.Drawing.Point(76, 43)
        Me.panSettings.Name = "panSettings"
        Me.panSettings.Size = New System.Drawing.Size(579, 340)
        Me.panSettings.TabIndex = 0
        '
        'combobox24
        '
        Me.combobox24.Enabled = False
        Me.combobox24.Location = New System.Drawing.Point(106, 102)
        Me.combobox24.Name = "combobox24"
        Me.combobox24.Size = New System.Drawing.Size(405, 23)
        Me.combobox24.TabIndex = 54
        '
        'Button1
        '
        Me.Button1.Enabled = False
        Me.Button1.Location = New System.Drawing.Point(519, 102)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(37, 24)
        Me.Button1.TabIndex = 53
        Me.Button1.Text = "..."
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button29
        '
        Me.Button29.Location = New System.Drawing.Point(463, 134)
        Me.Button29.Name = "Button29"
        Me.Button29.Size = New System.Drawing.Size(93, 25)
        Me.Button29.TabIndex = 52
        Me.Button29.Text = "Import List"
        Me.Button29.UseVisualStyleBackColor = True
        '
        'Button28
        '
        Me.Button28.Location = New System.Drawing.Point(369, 134)
        Me.Button28.Name = "Button28"
        Me.Button28.Size = New System.Drawing.Size(93, 25)
        Me.Button28.TabIndex = 51
        Me.Button28.Text = "Save List"
        Me.Button28.UseVisualStyleBackColor = True
        '
        'Button27
        '
        Me.Button27.Location = New System.Drawing.Point(259, 134)
        Me.Button27.Name = "Button27"
        Me.Button27.Size = New System.Drawing.Size(71, 25)
        Me.Button27.TabIndex = 50
        Me.Button27.Text = "Delete"
        Me.Button27.UseVisualStyleBackColor = True
        Me.Button27.Visible = False
        '
        'Button26
        '
        Me.Button26.Location = New System.Drawing.Point(182, 134)
        Me.Button26.Name = "Button26"
        Me.Button26.Size = New System.Drawing.Size(71, 25)
        Me.Button26.TabIndex = 49
        Me.Button26.Text = "Update"
        Me.Button26.UseVisualStyleBackColor = True
        '
        'Button25
        '
        Me.Button25.Location = New System.Drawing.Point(106, 134)
        Me.Button25.Name = "Button25"
        Me.Button25.Size = New System.Drawing.Size(70, 25)
        Me.Button25.TabIndex = 48
        Me.Button25.Text = "Add"
        Me.Button25.UseVisualStyleBackColor = True
        Me.Button25.Visible = False
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(30, 102)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(61, 15)
        Me.Label36.TabIndex = 47
        Me.Label36.Text = "Projection"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(30, 74)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(28, 15)
        Me.Label35.TabIndex = 46
        Me.Label35.Text = "URL"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(30, 44)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(33, 15)
        Me.Label34.TabIndex = 45
        Me.Label34.Text = "Type"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(30, 16)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(39, 15)
        Me.Label33.TabIndex = 44
        Me.Label33.Text = "Name"
        '
        'TextBox13
        '
        Me.TextBox13.Enabled = False
        Me.TextBox13.Location = New System.Drawing.Point(106, 74)
        Me.TextBox13.Name = "TextBox13"
        Me.TextBox13.Size = New System.Drawing.Size(450, 23)
        Me.TextBox13.TabIndex = 42
        '
        'ComboBox23
        '
        Me.ComboBox23.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox23.Enabled = False
        Me.ComboBox23.FormattingEnabled = True
        Me.ComboBox23.Items.AddRange(New Object() {"Google", "ArcIMS", "Bing"})
        Me.ComboBox23.Location = New System.Drawing.Point(106, 44)
        Me.ComboBox23.Name = "ComboBox23"
        Me.ComboBox23.Size = New System.Drawing.Size(450, 23)
        Me.ComboBox23.TabIndex = 41
        '
        'TextBox11
        '
        Me.TextBox11.Enabled = False
        Me.TextBox11.Location = New System.Drawing.Point(106, 16)
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.Size = New System.Drawing.Size(450, 23)
        Me.TextBox11.TabIndex = 40
        '
        'ListView2
        '
        Me.ListView2.CheckBoxes = True
        Me.ListView2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3, Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader4})
        Me.ListView2.FullRowSelect = True
        Me.ListView2.GridLines = True
        ListViewItem3.StateImageIndex = 0
        ListViewItem4.StateImageIndex = 0
        ListViewItem5.StateImageIndex = 0
        ListViewItem6.StateImageIndex = 0
        Me.ListView2.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem3, ListViewItem4, ListViewItem5, ListViewItem6})
        Me.ListView2.Location = New System.Drawing.Point(10, 166)
        Me.ListView2.Name = "ListView2"
        Me.ListView2.Size = New System.Drawing.Size(546, 159)
        Me.ListView2.TabIndex = 39
        Me.ListView2.UseCompatibleStateImageBehavior = False
        Me.ListView2.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Name"
        Me.ColumnHeader3.Width = 143
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Type"
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "URL"
        Me.ColumnHeader6.Width = 164
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Projection"
        Me.ColumnHeader4.Width = 200
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.butZoomTo)
        Me.Panel2.Controls.Add(Me.TextBox1)
        Me.Panel2.Controls.Add(Me.Button3)
        Me.Panel2.Controls.Add(Me.Button2)
        Me.Panel2.Controls.Add(Me.CheckBox1)
        Me.Panel2.Controls.Add(Me.tlStripWebRefresh)
        Me.Panel2.Controls.Add(Me.tlStripMap)
        Me.Panel2.Controls.Add(Me.tlStripWebCancel)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 27)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(729, 51)
        Me.Panel2.TabIndex = 3
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(265, 6)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(27, 38)
        Me.Button3.TabIndex = 5
        Me.Button3.Text = "Button3"
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Visible = False
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.Location = New System.Drawing.Point(664, 3)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(61, 44)
        Me.Button2.TabIndex = 4
        Me.Button2.Text = "Hide"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.Location = New System.Drawing.Point(533, 17)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(124, 19)
        Me.CheckBox1.TabIndex = 3
        Me.CheckBox1.Text = "Top Most Window"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'tlStripWebRefresh
        '
        Me.tlStripWebRefresh.AutoSize = True
        Me.tlStripWebRefresh.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tlStripWebRefresh.Image = CType(resources.GetObject("tlStripWebRefresh.Image"), System.Drawing.Image)
        Me.tlStripWebRefresh.Location = New System.Drawing.Point(221, 3)
        Me.tlStripWebRefresh.Name = "tlStripWebRefresh"
        Me.tlStripWebRefresh.Size = New System.Drawing.Size(38, 38)
        Me.tlStripWebRefresh.TabIndex = 2
        Me.tlStripWebRefresh.UseVisualStyleBackColor = True
        '
        'tlStripMap
        '
        Me.tlStripMap.AutoSize = True
        Me.tlStripMap.Image = CType(resources.GetObject("tlStripMap.Image"), System.Drawing.Image)
        Me.tlStripMap.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tlStripMap.Location = New System.Drawing.Point(7, 3)
        Me.tlStripMap.Name = "tlStripMap"
        Me.tlStripMap.Size = New System.Drawing.Size(164, 38)
        Me.tlStripMap.TabIndex = 0
        Me.tlStripMap.Text = "Update Map Extents"
        Me.tlStripMap.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.tlStripMap.UseVisualStyleBackColor = True
        '
        'tlStripWebCancel
        '
        Me.tlStripWebCancel.AutoSize = True
        Me.tlStripWebCancel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tlStripWebCancel.Image = CType(resources.GetObject("tlStripWebCancel.Image"), System.Drawing.Image)
        Me.tlStripWebCancel.Location = New System.Drawing.Point(177, 3)
        Me.tlStripWebCancel.Name = "tlStripWebCancel"
        Me.tlStripWebCancel.Size = New System.Drawing.Size(38, 38)
        Me.tlStripWebCancel.TabIndex = 1
        Me.tlStripWebCancel.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.AutoSize = True
        Me.Panel4.Controls.Add(Me.LinkLabelWebMapHelp)
        Me.Panel4.Controls.Add(Me.LabelUpdate2)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(729, 27)
        Me.Panel4.TabIndex = 4
        Me.Panel4.Visible = False
        '
        'LinkLabelWebMapHelp
        '
        Me.LinkLabelWebMapHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinkLabelWebMapHelp.Image = CType(resources.GetObject("LinkLabelWebMapHelp.Image"), System.Drawing.Image)
        Me.LinkLabelWebMapHelp.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LinkLabelWebMapHelp.Location = New System.Drawing.Point(593, 0)
        Me.LinkLabelWebMapHelp.Name = "LinkLabelWebMapHelp"
        Me.LinkLabelWebMapHelp.Size = New System.Drawing.Size(138, 27)
        Me.LinkLabelWebMapHelp.TabIndex = 8
        Me.LinkLabelWebMapHelp.TabStop = True
        Me.LinkLabelWebMapHelp.Text = "Click here for Help"
        Me.LinkLabelWebMapHelp.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelUpdate2
        '
        Me.LabelUpdate2.ForeColor = System.Drawing.Color.DarkRed
        Me.LabelUpdate2.Image = CType(resources.GetObject("LabelUpdate2.Image"), System.Drawing.Image)
        Me.LabelUpdate2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelUpdate2.Location = New System.Drawing.Point(3, 2)
        Me.LabelUpdate2.Name = "LabelUpdate2"
        Me.LabelUpdate2.Size = New System.Drawing.Size(154, 22)
        Me.LabelUpdate2.TabIndex = 12
        Me.LabelUpdate2.Text = "Update Available"
        Me.LabelUpdate2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LabelUpdate2.Visible = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 550)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Padding = New System.Windows.Forms.Padding(1, 0, 16, 0)
        Me.StatusStrip1.Size = New System.Drawing.Size(729, 22)
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(7, 2, 0, 2)
        Me.MenuStrip1.Size = New System.Drawing.Size(673, 28)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        Me.MenuStrip1.Visible = False
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(35, 24)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(92, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(265, 12)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(185, 23)
        Me.TextBox1.TabIndex = 6
        '
        'butZoomTo
        '
        Me.butZoomTo.AutoSize = True
        Me.butZoomTo.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.butZoomTo.Image = CType(resources.GetObject("butZoomTo.Image"), System.Drawing.Image)
        Me.butZoomTo.Location = New System.Drawing.Point(456, 6)
        Me.butZoomTo.Name = "butZoomTo"
        Me.butZoomTo.Size = New System.Drawing.Size(38, 38)
        Me.butZoomTo.TabIndex = 7
        Me.butZoomTo.UseVisualStyleBackColor = True
        '
        'frmWebMap
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(729, 572)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimizeBox = False
        Me.Name = "frmWebMap"
        Me.Text = "GeoSync XG Web Map Tool"
        Me.TopMost = True
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.panSettings.ResumeLayout(False)
        Me.panSettings.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents WebBrowser2 As System.Windows.Forms.WebBrowser
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents WebBrowser3 As System.Windows.Forms.WebBrowser
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents panSettings As System.Windows.Forms.Panel
    Friend WithEvents tlStripWebRefresh As System.Windows.Forms.Button
    Friend WithEvents tlStripMap As System.Windows.Forms.Button
    Friend WithEvents tlStripWebCancel As System.Windows.Forms.Button
    Friend WithEvents Button29 As System.Windows.Forms.Button
    Friend WithEvents Button28 As System.Windows.Forms.Button
    Friend WithEvents Button27 As System.Windows.Forms.Button
    Friend WithEvents Button26 As System.Windows.Forms.Button
    Friend WithEvents Button25 As System.Windows.Forms.Button
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox23 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents combobox24 As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents WebBrowser4 As System.Windows.Forms.WebBrowser
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents LinkLabelWebMapHelp As System.Windows.Forms.LinkLabel
    Friend WithEvents LabelUpdate2 As System.Windows.Forms.Label
    Friend WithEvents butZoomTo As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
End Class
