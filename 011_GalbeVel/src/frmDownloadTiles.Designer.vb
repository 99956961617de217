<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDownloadTiles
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
        Me.labCnt = New System.Windows.Forms.Label()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.butBrowseXML = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.labRunning = New System.Windows.Forms.Label()
        Me.butGetFeatures = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtFolder = New System.Windows.Forms.TextBox()
        Me.cboXML = New System.Windows.Forms.ComboBox()
        Me.cboElev = New System.Windows.Forms.ComboBox()
        Me.cboHeight = New System.Windows.Forms.ComboBox()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.labCnt)
        Me.Panel1.Controls.Add(Me.ListView1)
        Me.Panel1.Controls.Add(Me.butBrowseXML)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.labRunning)
        Me.Panel1.Controls.Add(Me.butGetFeatures)
        Me.Panel1.Controls.Add(Me.Button2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.txtFolder)
        Me.Panel1.Controls.Add(Me.cboXML)
        Me.Panel1.Controls.Add(Me.cboElev)
        Me.Panel1.Controls.Add(Me.cboHeight)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(713, 488)
        Me.Panel1.TabIndex = 0
        '
        'labCnt
        '
        Me.labCnt.AutoSize = True
        Me.labCnt.Location = New System.Drawing.Point(317, 103)
        Me.labCnt.Name = "labCnt"
        Me.labCnt.Size = New System.Drawing.Size(34, 20)
        Me.labCnt.TabIndex = 57
        Me.labCnt.Text = "Cnt:"
        '
        'ListView1
        '
        Me.ListView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListView1.CheckBoxes = True
        Me.ListView1.Location = New System.Drawing.Point(20, 205)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(681, 271)
        Me.ListView1.TabIndex = 44
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.List
        '
        'butBrowseXML
        '
        Me.butBrowseXML.Location = New System.Drawing.Point(517, 103)
        Me.butBrowseXML.Name = "butBrowseXML"
        Me.butBrowseXML.Size = New System.Drawing.Size(111, 23)
        Me.butBrowseXML.TabIndex = 43
        Me.butBrowseXML.Text = "Browse XML"
        Me.butBrowseXML.UseVisualStyleBackColor = True
        Me.butBrowseXML.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(17, 161)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(85, 20)
        Me.Label4.TabIndex = 40
        Me.Label4.Text = "Name Field"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(32, 132)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(71, 20)
        Me.Label3.TabIndex = 39
        Me.Label3.Text = "URL Field"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(57, 103)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 20)
        Me.Label2.TabIndex = 38
        Me.Label2.Text = "XML"
        '
        'labRunning
        '
        Me.labRunning.AutoSize = True
        Me.labRunning.Location = New System.Drawing.Point(173, 20)
        Me.labRunning.Name = "labRunning"
        Me.labRunning.Size = New System.Drawing.Size(69, 20)
        Me.labRunning.TabIndex = 37
        Me.labRunning.Text = "Waiting..."
        '
        'butGetFeatures
        '
        Me.butGetFeatures.Location = New System.Drawing.Point(20, 12)
        Me.butGetFeatures.Name = "butGetFeatures"
        Me.butGetFeatures.Size = New System.Drawing.Size(147, 37)
        Me.butGetFeatures.TabIndex = 36
        Me.butGetFeatures.Text = "Process"
        Me.butGetFeatures.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.Location = New System.Drawing.Point(634, 67)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(67, 23)
        Me.Button2.TabIndex = 35
        Me.Button2.Text = "Browse"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(21, 70)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(79, 20)
        Me.Label1.TabIndex = 34
        Me.Label1.Text = "Out Folder"
        '
        'txtFolder
        '
        Me.txtFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFolder.Location = New System.Drawing.Point(90, 67)
        Me.txtFolder.Name = "txtFolder"
        Me.txtFolder.ReadOnly = True
        Me.txtFolder.Size = New System.Drawing.Size(538, 27)
        Me.txtFolder.TabIndex = 30
        Me.txtFolder.Text = "C:\GsGO3D\z_tools\tile_downloads"
        '
        'cboXML
        '
        Me.cboXML.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboXML.FormattingEnabled = True
        Me.cboXML.Location = New System.Drawing.Point(90, 100)
        Me.cboXML.Name = "cboXML"
        Me.cboXML.Size = New System.Drawing.Size(221, 28)
        Me.cboXML.TabIndex = 31
        '
        'cboElev
        '
        Me.cboElev.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboElev.FormattingEnabled = True
        Me.cboElev.Location = New System.Drawing.Point(90, 129)
        Me.cboElev.Name = "cboElev"
        Me.cboElev.Size = New System.Drawing.Size(221, 28)
        Me.cboElev.TabIndex = 32
        '
        'cboHeight
        '
        Me.cboHeight.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHeight.FormattingEnabled = True
        Me.cboHeight.Location = New System.Drawing.Point(90, 158)
        Me.cboHeight.Name = "cboHeight"
        Me.cboHeight.Size = New System.Drawing.Size(221, 28)
        Me.cboHeight.TabIndex = 33
        '
        'frmDownloadTiles
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(713, 488)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "frmDownloadTiles"
        Me.Text = "frmDownloadTiles"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents butBrowseXML As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents labRunning As System.Windows.Forms.Label
    Friend WithEvents butGetFeatures As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtFolder As System.Windows.Forms.TextBox
    Friend WithEvents cboXML As System.Windows.Forms.ComboBox
    Friend WithEvents cboElev As System.Windows.Forms.ComboBox
    Friend WithEvents cboHeight As System.Windows.Forms.ComboBox
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents labCnt As System.Windows.Forms.Label
End Class
