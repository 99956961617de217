<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGravityNodetoLine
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
        Me.txtFolder = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.butGetFeatures = New System.Windows.Forms.Button()
        Me.cboXML = New System.Windows.Forms.ComboBox()
        Me.cboName = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.butBrowseXML = New System.Windows.Forms.Button()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.cboDownID = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtOutFile = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtOutFolder = New System.Windows.Forms.TextBox()
        Me.labRunning = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cboSize = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboInvDepth = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboSurface = New System.Windows.Forms.ComboBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtFolder
        '
        Me.txtFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFolder.Location = New System.Drawing.Point(83, 54)
        Me.txtFolder.Name = "txtFolder"
        Me.txtFolder.Size = New System.Drawing.Size(584, 23)
        Me.txtFolder.TabIndex = 1
        Me.txtFolder.Text = "C:\gsgo3d\z_tools"
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(673, 53)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(67, 24)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "Browse"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'butGetFeatures
        '
        Me.butGetFeatures.Location = New System.Drawing.Point(12, 12)
        Me.butGetFeatures.Name = "butGetFeatures"
        Me.butGetFeatures.Size = New System.Drawing.Size(126, 31)
        Me.butGetFeatures.TabIndex = 7
        Me.butGetFeatures.Text = "Process"
        Me.butGetFeatures.UseVisualStyleBackColor = True
        '
        'cboXML
        '
        Me.cboXML.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboXML.FormattingEnabled = True
        Me.cboXML.Location = New System.Drawing.Point(83, 114)
        Me.cboXML.Name = "cboXML"
        Me.cboXML.Size = New System.Drawing.Size(301, 23)
        Me.cboXML.TabIndex = 11
        '
        'cboName
        '
        Me.cboName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboName.FormattingEnabled = True
        Me.cboName.Location = New System.Drawing.Point(83, 191)
        Me.cboName.Name = "cboName"
        Me.cboName.Size = New System.Drawing.Size(171, 23)
        Me.cboName.TabIndex = 12
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(59, 196)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(18, 15)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "ID"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(46, 119)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(31, 15)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "XML"
        '
        'butBrowseXML
        '
        Me.butBrowseXML.Location = New System.Drawing.Point(12, 115)
        Me.butBrowseXML.Name = "butBrowseXML"
        Me.butBrowseXML.Size = New System.Drawing.Size(28, 23)
        Me.butBrowseXML.TabIndex = 30
        Me.butBrowseXML.Text = "..."
        Me.butBrowseXML.UseVisualStyleBackColor = True
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(12, 58)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(68, 15)
        Me.LinkLabel1.TabIndex = 1
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Root Folder"
        '
        'cboDownID
        '
        Me.cboDownID.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDownID.FormattingEnabled = True
        Me.cboDownID.Location = New System.Drawing.Point(83, 220)
        Me.cboDownID.Name = "cboDownID"
        Me.cboDownID.Size = New System.Drawing.Size(171, 23)
        Me.cboDownID.TabIndex = 32
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(25, 223)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 15)
        Me.Label1.TabIndex = 33
        Me.Label1.Text = "Down ID"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Button2)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.txtOutFile)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.txtOutFolder)
        Me.Panel1.Controls.Add(Me.labRunning)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.cboSize)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.cboInvDepth)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.cboSurface)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.cboDownID)
        Me.Panel1.Controls.Add(Me.LinkLabel1)
        Me.Panel1.Controls.Add(Me.butBrowseXML)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.cboName)
        Me.Panel1.Controls.Add(Me.cboXML)
        Me.Panel1.Controls.Add(Me.butGetFeatures)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.txtFolder)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(767, 485)
        Me.Panel1.TabIndex = 2
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(29, 146)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(48, 15)
        Me.Label8.TabIndex = 44
        Me.Label8.Text = "Out File"
        '
        'txtOutFile
        '
        Me.txtOutFile.Location = New System.Drawing.Point(83, 143)
        Me.txtOutFile.Name = "txtOutFile"
        Me.txtOutFile.ReadOnly = True
        Me.txtOutFile.Size = New System.Drawing.Size(301, 23)
        Me.txtOutFile.TabIndex = 43
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(14, 86)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(63, 15)
        Me.Label7.TabIndex = 42
        Me.Label7.Text = "Out Folder"
        '
        'txtOutFolder
        '
        Me.txtOutFolder.Location = New System.Drawing.Point(83, 83)
        Me.txtOutFolder.Name = "txtOutFolder"
        Me.txtOutFolder.ReadOnly = True
        Me.txtOutFolder.Size = New System.Drawing.Size(301, 23)
        Me.txtOutFolder.TabIndex = 41
        Me.txtOutFolder.Text = "output_gravity"
        '
        'labRunning
        '
        Me.labRunning.AutoSize = True
        Me.labRunning.Location = New System.Drawing.Point(144, 20)
        Me.labRunning.Name = "labRunning"
        Me.labRunning.Size = New System.Drawing.Size(57, 15)
        Me.labRunning.TabIndex = 40
        Me.labRunning.Text = "Waiting..."
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(47, 310)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(27, 15)
        Me.Label6.TabIndex = 39
        Me.Label6.Text = "Size"
        '
        'cboSize
        '
        Me.cboSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSize.FormattingEnabled = True
        Me.cboSize.Location = New System.Drawing.Point(83, 307)
        Me.cboSize.Name = "cboSize"
        Me.cboSize.Size = New System.Drawing.Size(171, 23)
        Me.cboSize.TabIndex = 38
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(20, 281)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(57, 15)
        Me.Label3.TabIndex = 37
        Me.Label3.Text = "Inv depth"
        '
        'cboInvDepth
        '
        Me.cboInvDepth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInvDepth.FormattingEnabled = True
        Me.cboInvDepth.Location = New System.Drawing.Point(83, 278)
        Me.cboInvDepth.Name = "cboInvDepth"
        Me.cboInvDepth.Size = New System.Drawing.Size(171, 23)
        Me.cboInvDepth.TabIndex = 36
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(25, 252)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 15)
        Me.Label2.TabIndex = 35
        Me.Label2.Text = "Surf Elev"
        '
        'cboSurface
        '
        Me.cboSurface.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSurface.FormattingEnabled = True
        Me.cboSurface.Location = New System.Drawing.Point(83, 249)
        Me.cboSurface.Name = "cboSurface"
        Me.cboSurface.Size = New System.Drawing.Size(171, 23)
        Me.cboSurface.TabIndex = 34
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(400, 114)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 45
        Me.Button2.Text = "save csv"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'frmGravityNodetoLine
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(767, 485)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "frmGravityNodetoLine"
        Me.Text = "frmGravityNodetoLine"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtFolder As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents butGetFeatures As System.Windows.Forms.Button
    Friend WithEvents cboXML As System.Windows.Forms.ComboBox
    Friend WithEvents cboName As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents butBrowseXML As System.Windows.Forms.Button
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents cboDownID As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboSize As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboInvDepth As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboSurface As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtOutFile As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtOutFolder As System.Windows.Forms.TextBox
    Friend WithEvents labRunning As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
