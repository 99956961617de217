<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAdd3dFolder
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
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.cboGroup = New System.Windows.Forms.ComboBox()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.cboReference = New System.Windows.Forms.ComboBox()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.txtUser1 = New System.Windows.Forms.TextBox()
        Me.cboSource = New System.Windows.Forms.ComboBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtFolder = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtLatitude = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtLongitude = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkPubMedia = New System.Windows.Forms.CheckBox()
        Me.chkPub3dViewer = New System.Windows.Forms.CheckBox()
        Me.chkHasSharePackage = New System.Windows.Forms.CheckBox()
        Me.txtProjection = New System.Windows.Forms.ComboBox()
        Me.chkUploadSource = New System.Windows.Forms.CheckBox()
        Me.butFromMap = New System.Windows.Forms.Button()
        Me.chkPreviewMode = New System.Windows.Forms.CheckBox()
        Me.chkIncludeonMap = New System.Windows.Forms.CheckBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.cboClient = New System.Windows.Forms.ComboBox()
        Me.cboMetaID = New System.Windows.Forms.ComboBox()
        Me.cboMetaProject = New System.Windows.Forms.ComboBox()
        Me.cboMetaMethod = New System.Windows.Forms.ComboBox()
        Me.txtVert = New System.Windows.Forms.TextBox()
        Me.txtHor = New System.Windows.Forms.TextBox()
        Me.cboMetaBy = New System.Windows.Forms.ComboBox()
        Me.metaDateTime = New System.Windows.Forms.DateTimePicker()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtDetails = New System.Windows.Forms.TextBox()
        Me.txtNotes = New System.Windows.Forms.TextBox()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(513, 432)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(109, 40)
        Me.Button1.TabIndex = 9
        Me.Button1.Text = "OK"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(628, 432)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(109, 40)
        Me.Button2.TabIndex = 8
        Me.Button2.Text = "Cancel"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(13, 54)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(75, 20)
        Me.Label35.TabIndex = 55
        Me.Label35.Text = "Reference"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(26, 10)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(52, 20)
        Me.Label39.TabIndex = 66
        Me.Label39.Text = "Name:"
        '
        'cboGroup
        '
        Me.cboGroup.FormattingEnabled = True
        Me.cboGroup.Items.AddRange(New Object() {"gradient"})
        Me.cboGroup.Location = New System.Drawing.Point(121, 17)
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.Size = New System.Drawing.Size(276, 28)
        Me.cboGroup.TabIndex = 1
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(137, 7)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(276, 27)
        Me.txtName.TabIndex = 0
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(13, 20)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(53, 20)
        Me.Label34.TabIndex = 57
        Me.Label34.Text = "Group:"
        '
        'cboReference
        '
        Me.cboReference.FormattingEnabled = True
        Me.cboReference.Items.AddRange(New Object() {"gradient"})
        Me.cboReference.Location = New System.Drawing.Point(121, 51)
        Me.cboReference.Name = "cboReference"
        Me.cboReference.Size = New System.Drawing.Size(276, 28)
        Me.cboReference.TabIndex = 2
        '
        'txtDescription
        '
        Me.txtDescription.Location = New System.Drawing.Point(121, 119)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(276, 27)
        Me.txtDescription.TabIndex = 4
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(17, 155)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(49, 20)
        Me.Label38.TabIndex = 63
        Me.Label38.Text = "User1:"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(14, 122)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(88, 20)
        Me.Label36.TabIndex = 59
        Me.Label36.Text = "Description:"
        '
        'txtUser1
        '
        Me.txtUser1.Location = New System.Drawing.Point(121, 152)
        Me.txtUser1.Name = "txtUser1"
        Me.txtUser1.Size = New System.Drawing.Size(276, 27)
        Me.txtUser1.TabIndex = 5
        '
        'cboSource
        '
        Me.cboSource.FormattingEnabled = True
        Me.cboSource.Items.AddRange(New Object() {"gradient"})
        Me.cboSource.Location = New System.Drawing.Point(121, 85)
        Me.cboSource.Name = "cboSource"
        Me.cboSource.Size = New System.Drawing.Size(276, 28)
        Me.cboSource.TabIndex = 3
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(14, 88)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(57, 20)
        Me.Label37.TabIndex = 61
        Me.Label37.Text = "Source:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(24, 46)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(54, 20)
        Me.Label1.TabIndex = 68
        Me.Label1.Text = "Folder:"
        '
        'txtFolder
        '
        Me.txtFolder.Location = New System.Drawing.Point(137, 43)
        Me.txtFolder.Name = "txtFolder"
        Me.txtFolder.ReadOnly = True
        Me.txtFolder.Size = New System.Drawing.Size(276, 27)
        Me.txtFolder.TabIndex = 67
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(14, 227)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(66, 20)
        Me.Label2.TabIndex = 70
        Me.Label2.Text = "Latitude:"
        Me.Label2.Visible = False
        '
        'txtLatitude
        '
        Me.txtLatitude.Location = New System.Drawing.Point(121, 224)
        Me.txtLatitude.Name = "txtLatitude"
        Me.txtLatitude.Size = New System.Drawing.Size(192, 27)
        Me.txtLatitude.TabIndex = 6
        Me.txtLatitude.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(13, 259)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(79, 20)
        Me.Label3.TabIndex = 72
        Me.Label3.Text = "Longitude:"
        Me.Label3.Visible = False
        '
        'txtLongitude
        '
        Me.txtLongitude.Location = New System.Drawing.Point(121, 259)
        Me.txtLongitude.Name = "txtLongitude"
        Me.txtLongitude.Size = New System.Drawing.Size(192, 27)
        Me.txtLongitude.TabIndex = 7
        Me.txtLongitude.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(13, 190)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(79, 20)
        Me.Label4.TabIndex = 74
        Me.Label4.Text = "Projection:"
        '
        'chkPubMedia
        '
        Me.chkPubMedia.AutoSize = True
        Me.chkPubMedia.Location = New System.Drawing.Point(435, 244)
        Me.chkPubMedia.Name = "chkPubMedia"
        Me.chkPubMedia.Size = New System.Drawing.Size(204, 24)
        Me.chkPubMedia.TabIndex = 75
        Me.chkPubMedia.Text = "Make Linked Media Public"
        Me.chkPubMedia.UseVisualStyleBackColor = True
        '
        'chkPub3dViewer
        '
        Me.chkPub3dViewer.AutoSize = True
        Me.chkPub3dViewer.Location = New System.Drawing.Point(441, 9)
        Me.chkPub3dViewer.Name = "chkPub3dViewer"
        Me.chkPub3dViewer.Size = New System.Drawing.Size(196, 24)
        Me.chkPub3dViewer.TabIndex = 76
        Me.chkPub3dViewer.Text = "Allow Share with Anyone"
        Me.chkPub3dViewer.UseVisualStyleBackColor = True
        '
        'chkHasSharePackage
        '
        Me.chkHasSharePackage.AutoSize = True
        Me.chkHasSharePackage.Location = New System.Drawing.Point(441, 45)
        Me.chkHasSharePackage.Name = "chkHasSharePackage"
        Me.chkHasSharePackage.Size = New System.Drawing.Size(155, 24)
        Me.chkHasSharePackage.TabIndex = 77
        Me.chkHasSharePackage.Text = "Has Share Package"
        Me.chkHasSharePackage.UseVisualStyleBackColor = True
        Me.chkHasSharePackage.Visible = False
        '
        'txtProjection
        '
        Me.txtProjection.FormattingEnabled = True
        Me.txtProjection.Location = New System.Drawing.Point(121, 187)
        Me.txtProjection.Name = "txtProjection"
        Me.txtProjection.Size = New System.Drawing.Size(276, 28)
        Me.txtProjection.TabIndex = 78
        '
        'chkUploadSource
        '
        Me.chkUploadSource.AutoSize = True
        Me.chkUploadSource.Location = New System.Drawing.Point(435, 50)
        Me.chkUploadSource.Name = "chkUploadSource"
        Me.chkUploadSource.Size = New System.Drawing.Size(156, 24)
        Me.chkUploadSource.TabIndex = 79
        Me.chkUploadSource.Text = "Upload Source File"
        Me.chkUploadSource.UseVisualStyleBackColor = True
        Me.chkUploadSource.Visible = False
        '
        'butFromMap
        '
        Me.butFromMap.Location = New System.Drawing.Point(327, 224)
        Me.butFromMap.Name = "butFromMap"
        Me.butFromMap.Size = New System.Drawing.Size(70, 62)
        Me.butFromMap.TabIndex = 80
        Me.butFromMap.Text = "From Map"
        Me.butFromMap.UseVisualStyleBackColor = True
        Me.butFromMap.Visible = False
        '
        'chkPreviewMode
        '
        Me.chkPreviewMode.AutoSize = True
        Me.chkPreviewMode.Location = New System.Drawing.Point(370, 441)
        Me.chkPreviewMode.Name = "chkPreviewMode"
        Me.chkPreviewMode.Size = New System.Drawing.Size(125, 24)
        Me.chkPreviewMode.TabIndex = 81
        Me.chkPreviewMode.Text = "Preview Mode"
        Me.chkPreviewMode.UseVisualStyleBackColor = True
        Me.chkPreviewMode.UseWaitCursor = True
        '
        'chkIncludeonMap
        '
        Me.chkIncludeonMap.AutoSize = True
        Me.chkIncludeonMap.Location = New System.Drawing.Point(435, 19)
        Me.chkIncludeonMap.Name = "chkIncludeonMap"
        Me.chkIncludeonMap.Size = New System.Drawing.Size(134, 24)
        Me.chkIncludeonMap.TabIndex = 82
        Me.chkIncludeonMap.Text = "Include on Map"
        Me.chkIncludeonMap.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(12, 76)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(729, 350)
        Me.TabControl1.TabIndex = 83
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Label34)
        Me.TabPage1.Controls.Add(Me.chkIncludeonMap)
        Me.TabPage1.Controls.Add(Me.chkPubMedia)
        Me.TabPage1.Controls.Add(Me.chkUploadSource)
        Me.TabPage1.Controls.Add(Me.Label37)
        Me.TabPage1.Controls.Add(Me.cboSource)
        Me.TabPage1.Controls.Add(Me.butFromMap)
        Me.TabPage1.Controls.Add(Me.txtUser1)
        Me.TabPage1.Controls.Add(Me.txtProjection)
        Me.TabPage1.Controls.Add(Me.Label36)
        Me.TabPage1.Controls.Add(Me.Label38)
        Me.TabPage1.Controls.Add(Me.txtDescription)
        Me.TabPage1.Controls.Add(Me.cboReference)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.cboGroup)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.Label35)
        Me.TabPage1.Controls.Add(Me.txtLongitude)
        Me.TabPage1.Controls.Add(Me.txtLatitude)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 29)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(721, 317)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "General"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.txtNotes)
        Me.TabPage2.Controls.Add(Me.txtDetails)
        Me.TabPage2.Controls.Add(Me.cboClient)
        Me.TabPage2.Controls.Add(Me.cboMetaID)
        Me.TabPage2.Controls.Add(Me.cboMetaProject)
        Me.TabPage2.Controls.Add(Me.cboMetaMethod)
        Me.TabPage2.Controls.Add(Me.txtVert)
        Me.TabPage2.Controls.Add(Me.txtHor)
        Me.TabPage2.Controls.Add(Me.cboMetaBy)
        Me.TabPage2.Controls.Add(Me.metaDateTime)
        Me.TabPage2.Controls.Add(Me.Label14)
        Me.TabPage2.Controls.Add(Me.Label13)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Controls.Add(Me.Label7)
        Me.TabPage2.Controls.Add(Me.Label8)
        Me.TabPage2.Controls.Add(Me.Label9)
        Me.TabPage2.Controls.Add(Me.Label10)
        Me.TabPage2.Controls.Add(Me.Label11)
        Me.TabPage2.Controls.Add(Me.Label12)
        Me.TabPage2.Location = New System.Drawing.Point(4, 29)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(721, 317)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Metadata"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'cboClient
        '
        Me.cboClient.FormattingEnabled = True
        Me.cboClient.Items.AddRange(New Object() {"gradient"})
        Me.cboClient.Location = New System.Drawing.Point(121, 191)
        Me.cboClient.Name = "cboClient"
        Me.cboClient.Size = New System.Drawing.Size(276, 28)
        Me.cboClient.TabIndex = 94
        '
        'cboMetaID
        '
        Me.cboMetaID.FormattingEnabled = True
        Me.cboMetaID.Items.AddRange(New Object() {"gradient"})
        Me.cboMetaID.Location = New System.Drawing.Point(121, 158)
        Me.cboMetaID.Name = "cboMetaID"
        Me.cboMetaID.Size = New System.Drawing.Size(276, 28)
        Me.cboMetaID.TabIndex = 93
        '
        'cboMetaProject
        '
        Me.cboMetaProject.FormattingEnabled = True
        Me.cboMetaProject.Items.AddRange(New Object() {"gradient"})
        Me.cboMetaProject.Location = New System.Drawing.Point(121, 124)
        Me.cboMetaProject.Name = "cboMetaProject"
        Me.cboMetaProject.Size = New System.Drawing.Size(276, 28)
        Me.cboMetaProject.TabIndex = 92
        '
        'cboMetaMethod
        '
        Me.cboMetaMethod.FormattingEnabled = True
        Me.cboMetaMethod.Items.AddRange(New Object() {"gradient"})
        Me.cboMetaMethod.Location = New System.Drawing.Point(121, 90)
        Me.cboMetaMethod.Name = "cboMetaMethod"
        Me.cboMetaMethod.Size = New System.Drawing.Size(276, 28)
        Me.cboMetaMethod.TabIndex = 91
        '
        'txtVert
        '
        Me.txtVert.Location = New System.Drawing.Point(121, 258)
        Me.txtVert.Name = "txtVert"
        Me.txtVert.Size = New System.Drawing.Size(276, 27)
        Me.txtVert.TabIndex = 90
        '
        'txtHor
        '
        Me.txtHor.Location = New System.Drawing.Point(121, 225)
        Me.txtHor.Name = "txtHor"
        Me.txtHor.Size = New System.Drawing.Size(276, 27)
        Me.txtHor.TabIndex = 89
        '
        'cboMetaBy
        '
        Me.cboMetaBy.FormattingEnabled = True
        Me.cboMetaBy.Items.AddRange(New Object() {"gradient"})
        Me.cboMetaBy.Location = New System.Drawing.Point(121, 56)
        Me.cboMetaBy.Name = "cboMetaBy"
        Me.cboMetaBy.Size = New System.Drawing.Size(276, 28)
        Me.cboMetaBy.TabIndex = 87
        '
        'metaDateTime
        '
        Me.metaDateTime.Location = New System.Drawing.Point(121, 20)
        Me.metaDateTime.Name = "metaDateTime"
        Me.metaDateTime.Size = New System.Drawing.Size(276, 27)
        Me.metaDateTime.TabIndex = 85
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(31, 261)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(61, 20)
        Me.Label14.TabIndex = 84
        Me.Label14.Text = "Vertical:"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(28, 161)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(77, 20)
        Me.Label13.TabIndex = 83
        Me.Label13.Text = "Project ID:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(27, 25)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(44, 20)
        Me.Label5.TabIndex = 76
        Me.Label5.Text = "Date:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(28, 93)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(64, 20)
        Me.Label6.TabIndex = 78
        Me.Label6.Text = "Method:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(421, 25)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(114, 20)
        Me.Label7.TabIndex = 77
        Me.Label7.Text = "Method Details:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(421, 161)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(51, 20)
        Me.Label8.TabIndex = 79
        Me.Label8.Text = "Notes:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(27, 127)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(58, 20)
        Me.Label9.TabIndex = 82
        Me.Label9.Text = "Project:"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(31, 228)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(82, 20)
        Me.Label10.TabIndex = 81
        Me.Label10.Text = "Horizontal:"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(27, 59)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(28, 20)
        Me.Label11.TabIndex = 75
        Me.Label11.Text = "By:"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(28, 194)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(50, 20)
        Me.Label12.TabIndex = 80
        Me.Label12.Text = "Client:"
        '
        'txtDetails
        '
        Me.txtDetails.Location = New System.Drawing.Point(425, 56)
        Me.txtDetails.Multiline = True
        Me.txtDetails.Name = "txtDetails"
        Me.txtDetails.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDetails.Size = New System.Drawing.Size(276, 96)
        Me.txtDetails.TabIndex = 95
        '
        'txtNotes
        '
        Me.txtNotes.Location = New System.Drawing.Point(425, 185)
        Me.txtNotes.Multiline = True
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNotes.Size = New System.Drawing.Size(276, 100)
        Me.txtNotes.TabIndex = 96
        '
        'frmAdd3dFolder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(754, 485)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.chkPreviewMode)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtFolder)
        Me.Controls.Add(Me.chkHasSharePackage)
        Me.Controls.Add(Me.Label39)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.chkPub3dViewer)
        Me.Controls.Add(Me.Button1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "frmAdd3dFolder"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add  / Edit Folder Info"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents cboGroup As System.Windows.Forms.ComboBox
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents cboReference As System.Windows.Forms.ComboBox
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents txtUser1 As System.Windows.Forms.TextBox
    Friend WithEvents cboSource As System.Windows.Forms.ComboBox
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtFolder As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtLatitude As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtLongitude As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chkPubMedia As System.Windows.Forms.CheckBox
    Friend WithEvents chkPub3dViewer As System.Windows.Forms.CheckBox
    Friend WithEvents chkHasSharePackage As System.Windows.Forms.CheckBox
    Friend WithEvents txtProjection As System.Windows.Forms.ComboBox
    Friend WithEvents chkUploadSource As System.Windows.Forms.CheckBox
    Friend WithEvents butFromMap As System.Windows.Forms.Button
    Friend WithEvents chkPreviewMode As System.Windows.Forms.CheckBox
    Friend WithEvents chkIncludeonMap As System.Windows.Forms.CheckBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents txtVert As System.Windows.Forms.TextBox
    Friend WithEvents txtHor As System.Windows.Forms.TextBox
    Friend WithEvents cboMetaBy As System.Windows.Forms.ComboBox
    Friend WithEvents metaDateTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cboClient As System.Windows.Forms.ComboBox
    Friend WithEvents cboMetaID As System.Windows.Forms.ComboBox
    Friend WithEvents cboMetaProject As System.Windows.Forms.ComboBox
    Friend WithEvents cboMetaMethod As System.Windows.Forms.ComboBox
    Friend WithEvents txtNotes As System.Windows.Forms.TextBox
    Friend WithEvents txtDetails As System.Windows.Forms.TextBox
End Class
