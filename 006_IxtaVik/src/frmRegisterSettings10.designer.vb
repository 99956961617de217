<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegisterSettings10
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
        Me.chkApplication = New System.Windows.Forms.CheckBox()
        Me.chkPublisher = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkGold = New System.Windows.Forms.CheckBox()
        Me.chkPictometry = New System.Windows.Forms.CheckBox()
        Me.chkEditing = New System.Windows.Forms.CheckBox()
        Me.chkMediaManager = New System.Windows.Forms.CheckBox()
        Me.chkIrmaTools = New System.Windows.Forms.CheckBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.chkGPS2GIS = New System.Windows.Forms.CheckBox()
        Me.chkGeoSearchBuilder = New System.Windows.Forms.CheckBox()
        Me.chkXGTools = New System.Windows.Forms.CheckBox()
        Me.chkDeedRunner = New System.Windows.Forms.CheckBox()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkAppCustom = New System.Windows.Forms.CheckBox()
        Me.chkAppKYPVA = New System.Windows.Forms.CheckBox()
        Me.chkAppEmergency = New System.Windows.Forms.CheckBox()
        Me.chkAppFire = New System.Windows.Forms.CheckBox()
        Me.chkAppAddress = New System.Windows.Forms.CheckBox()
        Me.chkMobile = New System.Windows.Forms.CheckBox()
        Me.txtYear = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtMonth = New System.Windows.Forms.TextBox()
        Me.GroupBox1.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkApplication
        '
        Me.chkApplication.AutoSize = True
        Me.chkApplication.Enabled = False
        Me.chkApplication.Location = New System.Drawing.Point(155, 87)
        Me.chkApplication.Name = "chkApplication"
        Me.chkApplication.Size = New System.Drawing.Size(123, 17)
        Me.chkApplication.TabIndex = 9
        Me.chkApplication.Text = "Application Interface"
        Me.chkApplication.UseVisualStyleBackColor = True
        '
        'chkPublisher
        '
        Me.chkPublisher.AutoSize = True
        Me.chkPublisher.Location = New System.Drawing.Point(23, 87)
        Me.chkPublisher.Name = "chkPublisher"
        Me.chkPublisher.Size = New System.Drawing.Size(87, 17)
        Me.chkPublisher.TabIndex = 10
        Me.chkPublisher.Text = "XG Publisher"
        Me.chkPublisher.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkGold)
        Me.GroupBox1.Controls.Add(Me.chkPictometry)
        Me.GroupBox1.Controls.Add(Me.chkEditing)
        Me.GroupBox1.Controls.Add(Me.chkMediaManager)
        Me.GroupBox1.Location = New System.Drawing.Point(23, 120)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(206, 153)
        Me.GroupBox1.TabIndex = 11
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Publisher Extensions"
        '
        'chkGold
        '
        Me.chkGold.AutoSize = True
        Me.chkGold.Location = New System.Drawing.Point(42, 97)
        Me.chkGold.Name = "chkGold"
        Me.chkGold.Size = New System.Drawing.Size(48, 17)
        Me.chkGold.TabIndex = 14
        Me.chkGold.Text = "Gold"
        Me.chkGold.UseVisualStyleBackColor = True
        '
        'chkPictometry
        '
        Me.chkPictometry.AutoSize = True
        Me.chkPictometry.Location = New System.Drawing.Point(42, 74)
        Me.chkPictometry.Name = "chkPictometry"
        Me.chkPictometry.Size = New System.Drawing.Size(75, 17)
        Me.chkPictometry.TabIndex = 13
        Me.chkPictometry.Text = "Pictometry"
        Me.chkPictometry.UseVisualStyleBackColor = True
        '
        'chkEditing
        '
        Me.chkEditing.AutoSize = True
        Me.chkEditing.Location = New System.Drawing.Point(42, 51)
        Me.chkEditing.Name = "chkEditing"
        Me.chkEditing.Size = New System.Drawing.Size(123, 17)
        Me.chkEditing.TabIndex = 12
        Me.chkEditing.Text = "Linked Table Editing"
        Me.chkEditing.UseVisualStyleBackColor = True
        '
        'chkMediaManager
        '
        Me.chkMediaManager.AutoSize = True
        Me.chkMediaManager.Location = New System.Drawing.Point(42, 28)
        Me.chkMediaManager.Name = "chkMediaManager"
        Me.chkMediaManager.Size = New System.Drawing.Size(100, 17)
        Me.chkMediaManager.TabIndex = 11
        Me.chkMediaManager.Text = "Media Manager"
        Me.chkMediaManager.UseVisualStyleBackColor = True
        '
        'chkIrmaTools
        '
        Me.chkIrmaTools.AutoSize = True
        Me.chkIrmaTools.Location = New System.Drawing.Point(23, 55)
        Me.chkIrmaTools.Name = "chkIrmaTools"
        Me.chkIrmaTools.Size = New System.Drawing.Size(66, 17)
        Me.chkIrmaTools.TabIndex = 12
        Me.chkIrmaTools.Text = "MS4GIS"
        Me.chkIrmaTools.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(289, 291)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(112, 38)
        Me.Button1.TabIndex = 13
        Me.Button1.Text = "Hide"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'chkGPS2GIS
        '
        Me.chkGPS2GIS.AutoSize = True
        Me.chkGPS2GIS.Location = New System.Drawing.Point(155, 21)
        Me.chkGPS2GIS.Name = "chkGPS2GIS"
        Me.chkGPS2GIS.Size = New System.Drawing.Size(72, 17)
        Me.chkGPS2GIS.TabIndex = 14
        Me.chkGPS2GIS.Text = "GPS2GIS"
        Me.chkGPS2GIS.UseVisualStyleBackColor = True
        '
        'chkGeoSearchBuilder
        '
        Me.chkGeoSearchBuilder.AutoSize = True
        Me.chkGeoSearchBuilder.Location = New System.Drawing.Point(155, 55)
        Me.chkGeoSearchBuilder.Name = "chkGeoSearchBuilder"
        Me.chkGeoSearchBuilder.Size = New System.Drawing.Size(112, 17)
        Me.chkGeoSearchBuilder.TabIndex = 15
        Me.chkGeoSearchBuilder.Text = "GeoSearchBuilder"
        Me.chkGeoSearchBuilder.UseVisualStyleBackColor = True
        '
        'chkXGTools
        '
        Me.chkXGTools.AutoSize = True
        Me.chkXGTools.Location = New System.Drawing.Point(23, 21)
        Me.chkXGTools.Name = "chkXGTools"
        Me.chkXGTools.Size = New System.Drawing.Size(67, 17)
        Me.chkXGTools.TabIndex = 16
        Me.chkXGTools.Text = "XGTools"
        Me.chkXGTools.UseVisualStyleBackColor = True
        '
        'chkDeedRunner
        '
        Me.chkDeedRunner.AutoSize = True
        Me.chkDeedRunner.Location = New System.Drawing.Point(289, 21)
        Me.chkDeedRunner.Name = "chkDeedRunner"
        Me.chkDeedRunner.Size = New System.Drawing.Size(87, 17)
        Me.chkDeedRunner.TabIndex = 17
        Me.chkDeedRunner.Text = "DeedRunner"
        Me.chkDeedRunner.UseVisualStyleBackColor = True
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(289, 86)
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NumericUpDown1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(66, 20)
        Me.NumericUpDown1.TabIndex = 18
        Me.NumericUpDown1.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkAppCustom)
        Me.GroupBox2.Controls.Add(Me.chkAppKYPVA)
        Me.GroupBox2.Controls.Add(Me.chkAppEmergency)
        Me.GroupBox2.Controls.Add(Me.chkAppFire)
        Me.GroupBox2.Controls.Add(Me.chkAppAddress)
        Me.GroupBox2.Enabled = False
        Me.GroupBox2.Location = New System.Drawing.Point(235, 120)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(206, 153)
        Me.GroupBox2.TabIndex = 19
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Applications"
        '
        'chkAppCustom
        '
        Me.chkAppCustom.AutoSize = True
        Me.chkAppCustom.Location = New System.Drawing.Point(42, 120)
        Me.chkAppCustom.Name = "chkAppCustom"
        Me.chkAppCustom.Size = New System.Drawing.Size(61, 17)
        Me.chkAppCustom.TabIndex = 15
        Me.chkAppCustom.Text = "Custom"
        Me.chkAppCustom.UseVisualStyleBackColor = True
        '
        'chkAppKYPVA
        '
        Me.chkAppKYPVA.AutoSize = True
        Me.chkAppKYPVA.Location = New System.Drawing.Point(42, 97)
        Me.chkAppKYPVA.Name = "chkAppKYPVA"
        Me.chkAppKYPVA.Size = New System.Drawing.Size(80, 17)
        Me.chkAppKYPVA.TabIndex = 14
        Me.chkAppKYPVA.Text = "KYPVA Pro"
        Me.chkAppKYPVA.UseVisualStyleBackColor = True
        '
        'chkAppEmergency
        '
        Me.chkAppEmergency.AutoSize = True
        Me.chkAppEmergency.Location = New System.Drawing.Point(42, 74)
        Me.chkAppEmergency.Name = "chkAppEmergency"
        Me.chkAppEmergency.Size = New System.Drawing.Size(144, 17)
        Me.chkAppEmergency.TabIndex = 13
        Me.chkAppEmergency.Text = "Emergency Management"
        Me.chkAppEmergency.UseVisualStyleBackColor = True
        '
        'chkAppFire
        '
        Me.chkAppFire.AutoSize = True
        Me.chkAppFire.Location = New System.Drawing.Point(42, 51)
        Me.chkAppFire.Name = "chkAppFire"
        Me.chkAppFire.Size = New System.Drawing.Size(43, 17)
        Me.chkAppFire.TabIndex = 12
        Me.chkAppFire.Text = "Fire"
        Me.chkAppFire.UseVisualStyleBackColor = True
        '
        'chkAppAddress
        '
        Me.chkAppAddress.AutoSize = True
        Me.chkAppAddress.Location = New System.Drawing.Point(42, 28)
        Me.chkAppAddress.Name = "chkAppAddress"
        Me.chkAppAddress.Size = New System.Drawing.Size(64, 17)
        Me.chkAppAddress.TabIndex = 11
        Me.chkAppAddress.Text = "Address"
        Me.chkAppAddress.UseVisualStyleBackColor = True
        '
        'chkMobile
        '
        Me.chkMobile.AutoSize = True
        Me.chkMobile.Location = New System.Drawing.Point(289, 44)
        Me.chkMobile.Name = "chkMobile"
        Me.chkMobile.Size = New System.Drawing.Size(57, 17)
        Me.chkMobile.TabIndex = 20
        Me.chkMobile.Text = "Mobile"
        Me.chkMobile.UseVisualStyleBackColor = True
        '
        'txtYear
        '
        Me.txtYear.Location = New System.Drawing.Point(23, 301)
        Me.txtYear.Name = "txtYear"
        Me.txtYear.Size = New System.Drawing.Size(52, 20)
        Me.txtYear.TabIndex = 21
        Me.txtYear.Text = "13"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(20, 285)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 13)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "Year(YY)"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(78, 285)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(61, 13)
        Me.Label2.TabIndex = 24
        Me.Label2.Text = "Month(MM)"
        '
        'txtMonth
        '
        Me.txtMonth.Location = New System.Drawing.Point(81, 301)
        Me.txtMonth.Name = "txtMonth"
        Me.txtMonth.Size = New System.Drawing.Size(52, 20)
        Me.txtMonth.TabIndex = 23
        Me.txtMonth.Text = "10"
        '
        'frmRegisterSettings10
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(444, 355)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtMonth)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtYear)
        Me.Controls.Add(Me.chkMobile)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.NumericUpDown1)
        Me.Controls.Add(Me.chkDeedRunner)
        Me.Controls.Add(Me.chkXGTools)
        Me.Controls.Add(Me.chkGeoSearchBuilder)
        Me.Controls.Add(Me.chkGPS2GIS)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.chkIrmaTools)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.chkPublisher)
        Me.Controls.Add(Me.chkApplication)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmRegisterSettings10"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Form2"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkApplication As System.Windows.Forms.CheckBox
    Friend WithEvents chkPublisher As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkGold As System.Windows.Forms.CheckBox
    Friend WithEvents chkPictometry As System.Windows.Forms.CheckBox
    Friend WithEvents chkEditing As System.Windows.Forms.CheckBox
    Friend WithEvents chkMediaManager As System.Windows.Forms.CheckBox
    Friend WithEvents chkIrmaTools As System.Windows.Forms.CheckBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents chkGPS2GIS As System.Windows.Forms.CheckBox
    Friend WithEvents chkGeoSearchBuilder As System.Windows.Forms.CheckBox
    Friend WithEvents chkXGTools As System.Windows.Forms.CheckBox
    Friend WithEvents chkDeedRunner As System.Windows.Forms.CheckBox
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkAppCustom As System.Windows.Forms.CheckBox
    Friend WithEvents chkAppKYPVA As System.Windows.Forms.CheckBox
    Friend WithEvents chkAppEmergency As System.Windows.Forms.CheckBox
    Friend WithEvents chkAppFire As System.Windows.Forms.CheckBox
    Friend WithEvents chkAppAddress As System.Windows.Forms.CheckBox
    Friend WithEvents chkMobile As System.Windows.Forms.CheckBox
    Friend WithEvents txtYear As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtMonth As System.Windows.Forms.TextBox
End Class
