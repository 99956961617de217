<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUSB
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUSB))
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.labTotalPoints = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(73, 105)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(269, 100)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(12, 12)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(360, 42)
        Me.Button2.TabIndex = 2
        Me.Button2.Text = "Refresh USB Drive List..."
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Enabled = False
        Me.Button3.Location = New System.Drawing.Point(12, 268)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(360, 42)
        Me.Button3.TabIndex = 4
        Me.Button3.Text = "Deploy"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'ListView1
        '
        Me.ListView1.Location = New System.Drawing.Point(12, 60)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(360, 190)
        Me.ListView1.SmallImageList = Me.ImageList1
        Me.ListView1.TabIndex = 5
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.List
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "check.png")
        Me.ImageList1.Images.SetKeyName(1, "folder.png")
        Me.ImageList1.Images.SetKeyName(2, "star.png")
        Me.ImageList1.Images.SetKeyName(3, "list_style_numbered.png")
        Me.ImageList1.Images.SetKeyName(4, "map.png")
        Me.ImageList1.Images.SetKeyName(5, "map_location.png")
        Me.ImageList1.Images.SetKeyName(6, "map_location2.png")
        Me.ImageList1.Images.SetKeyName(7, "map_route.png")
        Me.ImageList1.Images.SetKeyName(8, "tools.png")
        Me.ImageList1.Images.SetKeyName(9, "upload.png")
        Me.ImageList1.Images.SetKeyName(10, "vector_square.png")
        Me.ImageList1.Images.SetKeyName(11, "cloud_download.png")
        Me.ImageList1.Images.SetKeyName(12, "cloud_network.png")
        Me.ImageList1.Images.SetKeyName(13, "painters_palette.png")
        Me.ImageList1.Images.SetKeyName(14, "tools.png")
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Enabled = False
        Me.CheckBox1.Location = New System.Drawing.Point(12, 341)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(171, 21)
        Me.CheckBox1.TabIndex = 6
        Me.CheckBox1.Text = "Has GeoSync_Viewer "
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'labTotalPoints
        '
        Me.labTotalPoints.AutoSize = True
        Me.labTotalPoints.Location = New System.Drawing.Point(12, 376)
        Me.labTotalPoints.Name = "labTotalPoints"
        Me.labTotalPoints.Size = New System.Drawing.Size(51, 17)
        Me.labTotalPoints.TabIndex = 7
        Me.labTotalPoints.Text = "Label1"
        '
        'frmUSB
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(386, 416)
        Me.Controls.Add(Me.labTotalPoints)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmUSB"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Deploy to USB Drive..."
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents labTotalPoints As System.Windows.Forms.Label
End Class
