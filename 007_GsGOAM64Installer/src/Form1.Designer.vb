<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pbar1 = New System.Windows.Forms.ProgressBar()
        Me.labelLocalDB = New System.Windows.Forms.Label()
        Me.labelNet4 = New System.Windows.Forms.Label()
        Me.labelOS = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.labExisting = New System.Windows.Forms.Label()
        Me.txtProjectfolder = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.labRunning = New System.Windows.Forms.Label()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.SuspendLayout()
        '
        'CheckBox1
        '
        Me.CheckBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(23, 213)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(194, 24)
        Me.CheckBox1.TabIndex = 0
        Me.CheckBox1.Text = "Accept License (On Disk)"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button1.Enabled = False
        Me.Button1.Location = New System.Drawing.Point(277, 203)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(122, 42)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Install"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button2.Location = New System.Drawing.Point(405, 203)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(122, 42)
        Me.Button2.TabIndex = 2
        Me.Button2.Text = "Close"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(351, 254)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 20)
        Me.Label1.TabIndex = 29
        Me.Label1.Text = "LocalDB:"
        '
        'pbar1
        '
        Me.pbar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pbar1.Location = New System.Drawing.Point(0, 0)
        Me.pbar1.Name = "pbar1"
        Me.pbar1.Size = New System.Drawing.Size(547, 19)
        Me.pbar1.TabIndex = 28
        Me.pbar1.Visible = False
        '
        'labelLocalDB
        '
        Me.labelLocalDB.AutoSize = True
        Me.labelLocalDB.Location = New System.Drawing.Point(19, 78)
        Me.labelLocalDB.Name = "labelLocalDB"
        Me.labelLocalDB.Size = New System.Drawing.Size(67, 20)
        Me.labelLocalDB.TabIndex = 27
        Me.labelLocalDB.Text = "LocalDB:"
        Me.labelLocalDB.Visible = False
        '
        'labelNet4
        '
        Me.labelNet4.AutoSize = True
        Me.labelNet4.Location = New System.Drawing.Point(17, 51)
        Me.labelNet4.Name = "labelNet4"
        Me.labelNet4.Size = New System.Drawing.Size(69, 20)
        Me.labelNet4.TabIndex = 26
        Me.labelNet4.Text = "DotNet4:"
        '
        'labelOS
        '
        Me.labelOS.AutoSize = True
        Me.labelOS.Location = New System.Drawing.Point(19, 31)
        Me.labelOS.Name = "labelOS"
        Me.labelOS.Size = New System.Drawing.Size(31, 20)
        Me.labelOS.TabIndex = 25
        Me.labelOS.Text = "OS:"
        '
        'Label14
        '
        Me.Label14.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(9, 256)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(61, 20)
        Me.Label14.TabIndex = 24
        Me.Label14.Text = "Label14"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Location = New System.Drawing.Point(351, 78)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(186, 71)
        Me.LinkLabel1.TabIndex = 30
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = ".Net Framework 4 Required -" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "See Getting Started with" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "GeoSync Go"
        Me.LinkLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LinkLabel1.Visible = False
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Enabled = False
        Me.CheckBox2.Location = New System.Drawing.Point(192, 57)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(195, 24)
        Me.CheckBox2.TabIndex = 31
        Me.CheckBox2.Text = "GeoSync GO Tools Install"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Enabled = False
        Me.CheckBox3.Location = New System.Drawing.Point(192, 87)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(107, 24)
        Me.CheckBox3.TabIndex = 32
        Me.CheckBox3.Text = "QGIS Install"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'CheckBox4
        '
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.Enabled = False
        Me.CheckBox4.Location = New System.Drawing.Point(192, 116)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(213, 24)
        Me.CheckBox4.TabIndex = 33
        Me.CheckBox4.Text = "Data Folder / OSGEO Setup"
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'labExisting
        '
        Me.labExisting.AutoSize = True
        Me.labExisting.ForeColor = System.Drawing.Color.Red
        Me.labExisting.Location = New System.Drawing.Point(176, 31)
        Me.labExisting.Name = "labExisting"
        Me.labExisting.Size = New System.Drawing.Size(168, 20)
        Me.labExisting.TabIndex = 34
        Me.labExisting.Text = "Existing Install Detected"
        Me.labExisting.Visible = False
        '
        'txtProjectfolder
        '
        Me.txtProjectfolder.Enabled = False
        Me.txtProjectfolder.Location = New System.Drawing.Point(21, 170)
        Me.txtProjectfolder.Name = "txtProjectfolder"
        Me.txtProjectfolder.Size = New System.Drawing.Size(506, 27)
        Me.txtProjectfolder.TabIndex = 35
        Me.txtProjectfolder.Text = "c:\gsgo3d"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(19, 147)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(99, 20)
        Me.Label2.TabIndex = 36
        Me.Label2.Text = "3D Data Path:"
        '
        'labRunning
        '
        Me.labRunning.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labRunning.AutoSize = True
        Me.labRunning.ForeColor = System.Drawing.Color.Red
        Me.labRunning.Location = New System.Drawing.Point(443, 22)
        Me.labRunning.Name = "labRunning"
        Me.labRunning.Size = New System.Drawing.Size(72, 20)
        Me.labRunning.TabIndex = 37
        Me.labRunning.Text = "Running..."
        Me.labRunning.Visible = False
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Location = New System.Drawing.Point(124, 146)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(78, 24)
        Me.RadioButton1.TabIndex = 38
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "C Drive"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(203, 147)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(96, 24)
        Me.RadioButton2.TabIndex = 39
        Me.RadioButton2.Text = "User Docs"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'CheckBox5
        '
        Me.CheckBox5.AutoSize = True
        Me.CheckBox5.Location = New System.Drawing.Point(23, 116)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(135, 24)
        Me.CheckBox5.TabIndex = 40
        Me.CheckBox5.Text = "Cloud Compare"
        Me.CheckBox5.UseVisualStyleBackColor = True
        Me.CheckBox5.Visible = False
        '
        'RadioButton3
        '
        Me.RadioButton3.AutoSize = True
        Me.RadioButton3.Location = New System.Drawing.Point(303, 147)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(119, 24)
        Me.RadioButton3.TabIndex = 41
        Me.RadioButton3.Text = "ProgramData"
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(547, 279)
        Me.Controls.Add(Me.CheckBox5)
        Me.Controls.Add(Me.labRunning)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtProjectfolder)
        Me.Controls.Add(Me.labExisting)
        Me.Controls.Add(Me.CheckBox4)
        Me.Controls.Add(Me.CheckBox3)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.pbar1)
        Me.Controls.Add(Me.labelLocalDB)
        Me.Controls.Add(Me.labelNet4)
        Me.Controls.Add(Me.labelOS)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.RadioButton1)
        Me.Controls.Add(Me.RadioButton2)
        Me.Controls.Add(Me.RadioButton3)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "GeoSync GO AM 64 Installer"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pbar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents labelLocalDB As System.Windows.Forms.Label
    Friend WithEvents labelNet4 As System.Windows.Forms.Label
    Friend WithEvents labelOS As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents labExisting As System.Windows.Forms.Label
    Friend WithEvents txtProjectfolder As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents labRunning As System.Windows.Forms.Label
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton

End Class
