<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQuickTranslate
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
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.butStats = New System.Windows.Forms.Button()
        Me.txtRotation = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cboUnits = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cboProj4 = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkLatLng2 = New System.Windows.Forms.CheckBox()
        Me.txtCloud2 = New System.Windows.Forms.TextBox()
        Me.txtTarget2 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkIsLatLng1 = New System.Windows.Forms.CheckBox()
        Me.txtCloud1 = New System.Windows.Forms.TextBox()
        Me.txtTarget1 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cboInFile = New System.Windows.Forms.ComboBox()
        Me.labRunning = New System.Windows.Forms.Label()
        Me.butGetFeatures = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtFolder = New System.Windows.Forms.TextBox()
        Me.Panel1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.GroupBox3)
        Me.Panel1.Controls.Add(Me.cboUnits)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.cboProj4)
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.cboInFile)
        Me.Panel1.Controls.Add(Me.labRunning)
        Me.Panel1.Controls.Add(Me.butGetFeatures)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.txtFolder)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(831, 568)
        Me.Panel1.TabIndex = 4
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.TextBox1)
        Me.GroupBox3.Controls.Add(Me.TextBox2)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.butStats)
        Me.GroupBox3.Controls.Add(Me.txtRotation)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.TextBox3)
        Me.GroupBox3.Controls.Add(Me.TextBox4)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 401)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(807, 105)
        Me.GroupBox3.TabIndex = 38
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Stats"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(359, 27)
        Me.TextBox1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(77, 27)
        Me.TextBox1.TabIndex = 33
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(359, 62)
        Me.TextBox2.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.Size = New System.Drawing.Size(77, 27)
        Me.TextBox2.TabIndex = 34
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(324, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 20)
        Me.Label2.TabIndex = 35
        Me.Label2.Text = "DZ"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(324, 64)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(29, 20)
        Me.Label12.TabIndex = 36
        Me.Label12.Text = "DZ"
        '
        'butStats
        '
        Me.butStats.Location = New System.Drawing.Point(13, 22)
        Me.butStats.Name = "butStats"
        Me.butStats.Size = New System.Drawing.Size(87, 70)
        Me.butStats.TabIndex = 32
        Me.butStats.Text = "Stats"
        Me.butStats.UseVisualStyleBackColor = True
        '
        'txtRotation
        '
        Me.txtRotation.Location = New System.Drawing.Point(480, 44)
        Me.txtRotation.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtRotation.Name = "txtRotation"
        Me.txtRotation.Size = New System.Drawing.Size(94, 27)
        Me.txtRotation.TabIndex = 30
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(442, 47)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(32, 20)
        Me.Label11.TabIndex = 31
        Me.Label11.Text = "Rot"
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(199, 27)
        Me.TextBox3.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.ReadOnly = True
        Me.TextBox3.Size = New System.Drawing.Size(117, 27)
        Me.TextBox3.TabIndex = 26
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(199, 62)
        Me.TextBox4.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.ReadOnly = True
        Me.TextBox4.Size = New System.Drawing.Size(117, 27)
        Me.TextBox4.TabIndex = 27
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(109, 30)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(78, 20)
        Me.Label9.TabIndex = 28
        Me.Label9.Text = "Cloud Dist"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(109, 64)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(80, 20)
        Me.Label10.TabIndex = 29
        Me.Label10.Text = "Target Dist"
        '
        'cboUnits
        '
        Me.cboUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnits.FormattingEnabled = True
        Me.cboUnits.Items.AddRange(New Object() {"No Units Change", "Meters to US Feet", "US Feet to Meters", "Meters to Feet", "Feet to Meters"})
        Me.cboUnits.Location = New System.Drawing.Point(261, 26)
        Me.cboUnits.Name = "cboUnits"
        Me.cboUnits.Size = New System.Drawing.Size(195, 28)
        Me.cboUnits.TabIndex = 37
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(36, 152)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(78, 20)
        Me.Label8.TabIndex = 36
        Me.Label8.Text = "Out PROJ4"
        '
        'cboProj4
        '
        Me.cboProj4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboProj4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProj4.FormattingEnabled = True
        Me.cboProj4.Location = New System.Drawing.Point(126, 149)
        Me.cboProj4.Name = "cboProj4"
        Me.cboProj4.Size = New System.Drawing.Size(669, 28)
        Me.cboProj4.TabIndex = 35
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.chkLatLng2)
        Me.GroupBox2.Controls.Add(Me.txtCloud2)
        Me.GroupBox2.Controls.Add(Me.txtTarget2)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 290)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(807, 105)
        Me.GroupBox2.TabIndex = 29
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Point 2"
        '
        'chkLatLng2
        '
        Me.chkLatLng2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkLatLng2.AutoSize = True
        Me.chkLatLng2.Location = New System.Drawing.Point(699, 64)
        Me.chkLatLng2.Name = "chkLatLng2"
        Me.chkLatLng2.Size = New System.Drawing.Size(89, 24)
        Me.chkLatLng2.TabIndex = 30
        Me.chkLatLng2.Text = "Is LatLng"
        Me.chkLatLng2.UseVisualStyleBackColor = True
        '
        'txtCloud2
        '
        Me.txtCloud2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCloud2.Location = New System.Drawing.Point(114, 26)
        Me.txtCloud2.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtCloud2.Name = "txtCloud2"
        Me.txtCloud2.Size = New System.Drawing.Size(646, 27)
        Me.txtCloud2.TabIndex = 26
        '
        'txtTarget2
        '
        Me.txtTarget2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTarget2.Location = New System.Drawing.Point(114, 62)
        Me.txtTarget2.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtTarget2.Name = "txtTarget2"
        Me.txtTarget2.Size = New System.Drawing.Size(543, 27)
        Me.txtTarget2.TabIndex = 27
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(18, 29)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(84, 20)
        Me.Label6.TabIndex = 28
        Me.Label6.Text = "Cloud X,Y,Z"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(18, 64)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(86, 20)
        Me.Label7.TabIndex = 29
        Me.Label7.Text = "Target X,Y,Z"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.chkIsLatLng1)
        Me.GroupBox1.Controls.Add(Me.txtCloud1)
        Me.GroupBox1.Controls.Add(Me.txtTarget1)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 183)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(807, 101)
        Me.GroupBox1.TabIndex = 28
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Point 1"
        '
        'chkIsLatLng1
        '
        Me.chkIsLatLng1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkIsLatLng1.AutoSize = True
        Me.chkIsLatLng1.Location = New System.Drawing.Point(695, 62)
        Me.chkIsLatLng1.Name = "chkIsLatLng1"
        Me.chkIsLatLng1.Size = New System.Drawing.Size(89, 24)
        Me.chkIsLatLng1.TabIndex = 25
        Me.chkIsLatLng1.Text = "Is LatLng"
        Me.chkIsLatLng1.UseVisualStyleBackColor = True
        '
        'txtCloud1
        '
        Me.txtCloud1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCloud1.Location = New System.Drawing.Point(114, 24)
        Me.txtCloud1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtCloud1.Name = "txtCloud1"
        Me.txtCloud1.Size = New System.Drawing.Size(636, 27)
        Me.txtCloud1.TabIndex = 21
        '
        'txtTarget1
        '
        Me.txtTarget1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTarget1.Location = New System.Drawing.Point(114, 59)
        Me.txtTarget1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtTarget1.Name = "txtTarget1"
        Me.txtTarget1.Size = New System.Drawing.Size(541, 27)
        Me.txtTarget1.TabIndex = 22
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(14, 27)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(84, 20)
        Me.Label3.TabIndex = 23
        Me.Label3.Text = "Cloud X,Y,Z"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(14, 62)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(86, 20)
        Me.Label4.TabIndex = 24
        Me.Label4.Text = "Target X,Y,Z"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(56, 118)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(48, 20)
        Me.Label5.TabIndex = 27
        Me.Label5.Text = "In File"
        '
        'cboInFile
        '
        Me.cboInFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboInFile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInFile.FormattingEnabled = True
        Me.cboInFile.Location = New System.Drawing.Point(126, 115)
        Me.cboInFile.Name = "cboInFile"
        Me.cboInFile.Size = New System.Drawing.Size(669, 28)
        Me.cboInFile.TabIndex = 26
        '
        'labRunning
        '
        Me.labRunning.AutoSize = True
        Me.labRunning.Location = New System.Drawing.Point(175, 29)
        Me.labRunning.Name = "labRunning"
        Me.labRunning.Size = New System.Drawing.Size(69, 20)
        Me.labRunning.TabIndex = 18
        Me.labRunning.Text = "Waiting..."
        '
        'butGetFeatures
        '
        Me.butGetFeatures.Location = New System.Drawing.Point(12, 21)
        Me.butGetFeatures.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.butGetFeatures.Name = "butGetFeatures"
        Me.butGetFeatures.Size = New System.Drawing.Size(147, 37)
        Me.butGetFeatures.TabIndex = 11
        Me.butGetFeatures.Text = "Process"
        Me.butGetFeatures.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(717, 77)
        Me.Button1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(78, 31)
        Me.Button1.TabIndex = 10
        Me.Button1.Text = "Browse"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(47, 77)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 20)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "In Folder"
        '
        'txtFolder
        '
        Me.txtFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFolder.Location = New System.Drawing.Point(126, 79)
        Me.txtFolder.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtFolder.Name = "txtFolder"
        Me.txtFolder.ReadOnly = True
        Me.txtFolder.Size = New System.Drawing.Size(579, 27)
        Me.txtFolder.TabIndex = 8
        '
        'frmQuickTranslate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(831, 568)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "frmQuickTranslate"
        Me.Text = "frmQuickTranslate"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtCloud1 As System.Windows.Forms.TextBox
    Friend WithEvents txtTarget1 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cboInFile As System.Windows.Forms.ComboBox
    Friend WithEvents labRunning As System.Windows.Forms.Label
    Friend WithEvents butGetFeatures As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtFolder As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents txtRotation As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cboUnits As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cboProj4 As System.Windows.Forms.ComboBox
    Friend WithEvents chkLatLng2 As System.Windows.Forms.CheckBox
    Friend WithEvents txtCloud2 As System.Windows.Forms.TextBox
    Friend WithEvents txtTarget2 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents chkIsLatLng1 As System.Windows.Forms.CheckBox
    Friend WithEvents butStats As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label

End Class
