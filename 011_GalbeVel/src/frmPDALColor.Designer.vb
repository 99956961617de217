<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPDALColor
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.chkHillshade = New System.Windows.Forms.RadioButton()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.cboUser = New System.Windows.Forms.ComboBox()
        Me.chkUser = New System.Windows.Forms.RadioButton()
        Me.chkNAIP = New System.Windows.Forms.RadioButton()
        Me.chkSingleRaster = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cboProj4 = New System.Windows.Forms.ComboBox()
        Me.cboState = New System.Windows.Forms.ComboBox()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cboRaster = New System.Windows.Forms.ComboBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboTif = New System.Windows.Forms.ComboBox()
        Me.butBrowseXML = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cboName = New System.Windows.Forms.ComboBox()
        Me.cboXML = New System.Windows.Forms.ComboBox()
        Me.labRunning = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtQGIS = New System.Windows.Forms.TextBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.txtOut = New System.Windows.Forms.TextBox()
        Me.butGetFeatures = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.txtFolder = New System.Windows.Forms.TextBox()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.chkHillshade)
        Me.Panel1.Controls.Add(Me.CheckBox2)
        Me.Panel1.Controls.Add(Me.LinkLabel2)
        Me.Panel1.Controls.Add(Me.Button4)
        Me.Panel1.Controls.Add(Me.cboUser)
        Me.Panel1.Controls.Add(Me.chkUser)
        Me.Panel1.Controls.Add(Me.chkNAIP)
        Me.Panel1.Controls.Add(Me.chkSingleRaster)
        Me.Panel1.Controls.Add(Me.RadioButton1)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.cboProj4)
        Me.Panel1.Controls.Add(Me.cboState)
        Me.Panel1.Controls.Add(Me.LinkLabel1)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.cboRaster)
        Me.Panel1.Controls.Add(Me.Button3)
        Me.Panel1.Controls.Add(Me.CheckBox1)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.cboTif)
        Me.Panel1.Controls.Add(Me.butBrowseXML)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.cboName)
        Me.Panel1.Controls.Add(Me.cboXML)
        Me.Panel1.Controls.Add(Me.labRunning)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.txtQGIS)
        Me.Panel1.Controls.Add(Me.Button2)
        Me.Panel1.Controls.Add(Me.txtOut)
        Me.Panel1.Controls.Add(Me.butGetFeatures)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.txtFolder)
        Me.Panel1.Controls.Add(Me.ListView1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(667, 470)
        Me.Panel1.TabIndex = 1
        '
        'chkHillshade
        '
        Me.chkHillshade.AutoSize = True
        Me.chkHillshade.Location = New System.Drawing.Point(266, 181)
        Me.chkHillshade.Name = "chkHillshade"
        Me.chkHillshade.Size = New System.Drawing.Size(113, 24)
        Me.chkHillshade.TabIndex = 62
        Me.chkHillshade.Text = "KY Hillshade"
        Me.chkHillshade.UseVisualStyleBackColor = True
        Me.chkHillshade.Visible = False
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(85, 117)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(131, 24)
        Me.CheckBox2.TabIndex = 61
        Me.CheckBox2.Text = "Exclude Class 7"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'LinkLabel2
        '
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.Location = New System.Drawing.Point(9, 92)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(82, 20)
        Me.LinkLabel2.TabIndex = 60
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "Out Folder:"
        '
        'Button4
        '
        Me.Button4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button4.Location = New System.Drawing.Point(586, 109)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(78, 32)
        Me.Button4.TabIndex = 59
        Me.Button4.Text = "List"
        Me.Button4.UseVisualStyleBackColor = True
        Me.Button4.Visible = False
        '
        'cboUser
        '
        Me.cboUser.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboUser.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUser.FormattingEnabled = True
        Me.cboUser.Items.AddRange(New Object() {"NAIP/Alabama", "NAIP/Arizona", "NAIP/Arkansas", "NAIP/California_2016_60cm", "NAIP/Colorado", "NAIP/Connecticut_2016_60cm", "NAIP/Delaware", "NAIP/Florida", "NAIP/Georgia", "NAIP/Idaho", "NAIP/Illinois", "NAIP/Indiana_2016_60cm", "NAIP/Iowa", "NAIP/Kansas", "NAIP/Kentucky_2016_60cm", "NAIP/Louisiana", "NAIP/Maine_2015_1m", "NAIP/Maryland", "NAIP/Massachusetts_2016_60cm", "NAIP/Michigan_2016_60cm", "NAIP/Minnesota", "NAIP/Mississippi_2016_60cm", "NAIP/Missouri_2016_60cm", "NAIP/Montana", "NAIP/Nebraska_2016_60cm", "NAIP/Nevada", "NAIP/New_Hampshire_2016_60cm", "NAIP/New_Jersey", "NAIP/New_Mexico_2016_1m", "NAIP/New_York", "NAIP/North_Carolina_2016_1m", "NAIP/North_Dakota", "NAIP/Ohio", "NAIP/Oklahoma", "NAIP/Oregon_2016_1m", "NAIP/Pennsylvania", "NAIP/Rhode_Island_2016_60cm", "NAIP/South_Carolina", "NAIP/South_Dakota_2016_60cm", "NAIP/Tennessee_2016_60cm", "NAIP/Texas_2016_1m", "NAIP/Utah_2016_1m", "NAIP/Vermont_2016_60cm", "NAIP/Virginia_2016_1m", "NAIP/Washington", "NAIP/West_Virginia_2016_1m", "NAIP/Wisconsin", "NAIP/Wyoming"})
        Me.cboUser.Location = New System.Drawing.Point(370, 109)
        Me.cboUser.Name = "cboUser"
        Me.cboUser.Size = New System.Drawing.Size(210, 28)
        Me.cboUser.TabIndex = 58
        Me.cboUser.Visible = False
        '
        'chkUser
        '
        Me.chkUser.AutoSize = True
        Me.chkUser.Location = New System.Drawing.Point(590, 149)
        Me.chkUser.Name = "chkUser"
        Me.chkUser.Size = New System.Drawing.Size(59, 24)
        Me.chkUser.TabIndex = 57
        Me.chkUser.Text = "User"
        Me.chkUser.UseVisualStyleBackColor = True
        Me.chkUser.Visible = False
        '
        'chkNAIP
        '
        Me.chkNAIP.AutoSize = True
        Me.chkNAIP.Location = New System.Drawing.Point(12, 181)
        Me.chkNAIP.Name = "chkNAIP"
        Me.chkNAIP.Size = New System.Drawing.Size(63, 24)
        Me.chkNAIP.TabIndex = 56
        Me.chkNAIP.Text = "NAIP"
        Me.chkNAIP.UseVisualStyleBackColor = True
        '
        'chkSingleRaster
        '
        Me.chkSingleRaster.AutoSize = True
        Me.chkSingleRaster.Location = New System.Drawing.Point(12, 147)
        Me.chkSingleRaster.Name = "chkSingleRaster"
        Me.chkSingleRaster.Size = New System.Drawing.Size(71, 24)
        Me.chkSingleRaster.TabIndex = 55
        Me.chkSingleRaster.Text = "Single"
        Me.chkSingleRaster.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Location = New System.Drawing.Point(12, 116)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(82, 24)
        Me.RadioButton1.TabIndex = 54
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "TIF Files"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(169, 26)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(50, 20)
        Me.Label9.TabIndex = 53
        Me.Label9.Text = "PROJ4"
        '
        'cboProj4
        '
        Me.cboProj4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboProj4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProj4.FormattingEnabled = True
        Me.cboProj4.Location = New System.Drawing.Point(225, 21)
        Me.cboProj4.Name = "cboProj4"
        Me.cboProj4.Size = New System.Drawing.Size(340, 28)
        Me.cboProj4.TabIndex = 52
        '
        'cboState
        '
        Me.cboState.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboState.FormattingEnabled = True
        Me.cboState.Items.AddRange(New Object() {"USGSNAIP Server", "NAIP/Alabama", "NAIP/Arizona", "NAIP/Arkansas", "NAIP/California_2016_60cm", "NAIP/Colorado", "NAIP/Connecticut_2016_60cm", "NAIP/Delaware", "NAIP/Florida", "NAIP/Georgia", "NAIP/Idaho", "NAIP/Illinois", "NAIP/Indiana_2016_60cm", "NAIP/Iowa", "NAIP/Kansas", "NAIP/Kentucky_2016_60cm", "NAIP/Louisiana", "NAIP/Maine_2015_1m", "NAIP/Maryland", "NAIP/Massachusetts_2016_60cm", "NAIP/Michigan_2016_60cm", "NAIP/Minnesota", "NAIP/Mississippi_2016_60cm", "NAIP/Missouri_2016_60cm", "NAIP/Montana", "NAIP/Nebraska_2016_60cm", "NAIP/Nevada", "NAIP/New_Hampshire_2016_60cm", "NAIP/New_Jersey", "NAIP/New_Mexico_2016_1m", "NAIP/New_York", "NAIP/North_Carolina_2016_1m", "NAIP/North_Dakota", "NAIP/Ohio", "NAIP/Oklahoma", "NAIP/Oregon_2016_1m", "NAIP/Pennsylvania", "NAIP/Rhode_Island_2016_60cm", "NAIP/South_Carolina", "NAIP/South_Dakota_2016_60cm", "NAIP/Tennessee_2016_60cm", "NAIP/Texas_2016_1m", "NAIP/Utah_2016_1m", "NAIP/Vermont_2016_60cm", "NAIP/Virginia_2016_1m", "NAIP/Washington", "NAIP/West_Virginia_2016_1m", "NAIP/Wisconsin", "NAIP/Wyoming"})
        Me.cboState.Location = New System.Drawing.Point(85, 180)
        Me.cboState.Name = "cboState"
        Me.cboState.Size = New System.Drawing.Size(171, 28)
        Me.cboState.TabIndex = 50
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(8, 58)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(70, 20)
        Me.LinkLabel1.TabIndex = 48
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "In Folder:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(262, 149)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(137, 20)
        Me.Label7.TabIndex = 45
        Me.Label7.Text = "subfolder \ColorTIF"
        '
        'cboRaster
        '
        Me.cboRaster.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRaster.FormattingEnabled = True
        Me.cboRaster.Location = New System.Drawing.Point(85, 146)
        Me.cboRaster.Name = "cboRaster"
        Me.cboRaster.Size = New System.Drawing.Size(171, 28)
        Me.cboRaster.TabIndex = 44
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(439, 133)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(139, 36)
        Me.Button3.TabIndex = 42
        Me.Button3.Text = "Extract"
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Visible = False
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(156, 313)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(80, 24)
        Me.CheckBox1.TabIndex = 41
        Me.CheckBox1.Text = "Lookup"
        Me.CheckBox1.UseVisualStyleBackColor = True
        Me.CheckBox1.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(131, 413)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(28, 20)
        Me.Label4.TabIndex = 40
        Me.Label4.Text = "TIF"
        Me.Label4.Visible = False
        '
        'cboTif
        '
        Me.cboTif.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTif.Enabled = False
        Me.cboTif.FormattingEnabled = True
        Me.cboTif.Location = New System.Drawing.Point(170, 413)
        Me.cboTif.Name = "cboTif"
        Me.cboTif.Size = New System.Drawing.Size(195, 28)
        Me.cboTif.TabIndex = 39
        Me.cboTif.Visible = False
        '
        'butBrowseXML
        '
        Me.butBrowseXML.Enabled = False
        Me.butBrowseXML.Location = New System.Drawing.Point(253, 310)
        Me.butBrowseXML.Name = "butBrowseXML"
        Me.butBrowseXML.Size = New System.Drawing.Size(33, 27)
        Me.butBrowseXML.TabIndex = 38
        Me.butBrowseXML.Text = "..."
        Me.butBrowseXML.UseVisualStyleBackColor = True
        Me.butBrowseXML.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(123, 346)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(38, 20)
        Me.Label5.TabIndex = 37
        Me.Label5.Text = "XML"
        Me.Label5.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(127, 382)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(34, 20)
        Me.Label6.TabIndex = 36
        Me.Label6.Text = "LAS"
        Me.Label6.Visible = False
        '
        'cboName
        '
        Me.cboName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboName.Enabled = False
        Me.cboName.FormattingEnabled = True
        Me.cboName.Location = New System.Drawing.Point(170, 379)
        Me.cboName.Name = "cboName"
        Me.cboName.Size = New System.Drawing.Size(196, 28)
        Me.cboName.TabIndex = 35
        Me.cboName.Visible = False
        '
        'cboXML
        '
        Me.cboXML.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboXML.Enabled = False
        Me.cboXML.FormattingEnabled = True
        Me.cboXML.Location = New System.Drawing.Point(170, 343)
        Me.cboXML.Name = "cboXML"
        Me.cboXML.Size = New System.Drawing.Size(195, 28)
        Me.cboXML.TabIndex = 34
        Me.cboXML.Visible = False
        '
        'labRunning
        '
        Me.labRunning.AutoSize = True
        Me.labRunning.Location = New System.Drawing.Point(94, 26)
        Me.labRunning.Name = "labRunning"
        Me.labRunning.Size = New System.Drawing.Size(69, 20)
        Me.labRunning.TabIndex = 18
        Me.labRunning.Text = "Waiting..."
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(33, 6)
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
        Me.txtQGIS.Location = New System.Drawing.Point(109, 3)
        Me.txtQGIS.Name = "txtQGIS"
        Me.txtQGIS.Size = New System.Drawing.Size(570, 27)
        Me.txtQGIS.TabIndex = 16
        Me.txtQGIS.Text = "c:\program files\qgis 2.18"
        Me.txtQGIS.Visible = False
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.Location = New System.Drawing.Point(571, 215)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(78, 34)
        Me.Button2.TabIndex = 15
        Me.Button2.Text = "Get Files"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'txtOut
        '
        Me.txtOut.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOut.Location = New System.Drawing.Point(85, 89)
        Me.txtOut.Name = "txtOut"
        Me.txtOut.ReadOnly = True
        Me.txtOut.Size = New System.Drawing.Size(570, 27)
        Me.txtOut.TabIndex = 12
        '
        'butGetFeatures
        '
        Me.butGetFeatures.Location = New System.Drawing.Point(12, 20)
        Me.butGetFeatures.Name = "butGetFeatures"
        Me.butGetFeatures.Size = New System.Drawing.Size(76, 32)
        Me.butGetFeatures.TabIndex = 11
        Me.butGetFeatures.Text = "Process"
        Me.butGetFeatures.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(571, 52)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(78, 32)
        Me.Button1.TabIndex = 10
        Me.Button1.Text = "Browse"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'txtFolder
        '
        Me.txtFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFolder.Location = New System.Drawing.Point(85, 55)
        Me.txtFolder.Name = "txtFolder"
        Me.txtFolder.ReadOnly = True
        Me.txtFolder.Size = New System.Drawing.Size(480, 27)
        Me.txtFolder.TabIndex = 8
        '
        'ListView1
        '
        Me.ListView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListView1.CheckBoxes = True
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader5, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader6})
        Me.ListView1.Location = New System.Drawing.Point(12, 215)
        Me.ListView1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(553, 235)
        Me.ListView1.TabIndex = 46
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
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Raster"
        Me.ColumnHeader6.Width = 100
        '
        'frmPDALColor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(667, 470)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "frmPDALColor"
        Me.Text = "frmPDALColor"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents labRunning As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtQGIS As System.Windows.Forms.TextBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents txtOut As System.Windows.Forms.TextBox
    Friend WithEvents butGetFeatures As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents txtFolder As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboTif As System.Windows.Forms.ComboBox
    Friend WithEvents butBrowseXML As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboName As System.Windows.Forms.ComboBox
    Friend WithEvents cboXML As System.Windows.Forms.ComboBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cboRaster As System.Windows.Forms.ComboBox
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents cboState As ComboBox
    Friend WithEvents Label9 As Label
    Friend WithEvents cboProj4 As ComboBox
    Friend WithEvents chkNAIP As RadioButton
    Friend WithEvents chkSingleRaster As RadioButton
    Friend WithEvents RadioButton1 As RadioButton
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents cboUser As ComboBox
    Friend WithEvents chkUser As RadioButton
    Friend WithEvents LinkLabel2 As LinkLabel
    Friend WithEvents CheckBox2 As CheckBox
    Friend WithEvents chkHillshade As RadioButton
End Class
