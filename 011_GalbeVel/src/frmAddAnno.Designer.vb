<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddAnno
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
        Me.Label39 = New System.Windows.Forms.Label()
        Me.txtTitle = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtXYZ = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtDesc = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtImg = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtCameraTarget = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtCameraPosition = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtHyperLink = New System.Windows.Forms.TextBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtImgWidth = New System.Windows.Forms.TextBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.txtPaste = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(16, 24)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(41, 20)
        Me.Label39.TabIndex = 68
        Me.Label39.Text = "Title:"
        '
        'txtTitle
        '
        Me.txtTitle.Location = New System.Drawing.Point(123, 21)
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(589, 27)
        Me.txtTitle.TabIndex = 67
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 53)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(33, 20)
        Me.Label1.TabIndex = 70
        Me.Label1.Text = "xyz:"
        '
        'txtXYZ
        '
        Me.txtXYZ.Location = New System.Drawing.Point(123, 50)
        Me.txtXYZ.Name = "txtXYZ"
        Me.txtXYZ.Size = New System.Drawing.Size(589, 27)
        Me.txtXYZ.TabIndex = 69
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 82)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 20)
        Me.Label2.TabIndex = 72
        Me.Label2.Text = "Description:"
        '
        'txtDesc
        '
        Me.txtDesc.Location = New System.Drawing.Point(123, 101)
        Me.txtDesc.MaxLength = 250
        Me.txtDesc.Multiline = True
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.Size = New System.Drawing.Size(589, 108)
        Me.txtDesc.TabIndex = 71
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(120, 83)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(45, 20)
        Me.Label3.TabIndex = 73
        Me.Label3.Text = "Text..."
        '
        'txtImg
        '
        Me.txtImg.Location = New System.Drawing.Point(123, 235)
        Me.txtImg.Name = "txtImg"
        Me.txtImg.Size = New System.Drawing.Size(589, 27)
        Me.txtImg.TabIndex = 74
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(120, 217)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(137, 20)
        Me.Label4.TabIndex = 75
        Me.Label4.Text = "Embedded Image..."
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(16, 347)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(53, 20)
        Me.Label16.TabIndex = 79
        Me.Label16.Text = "Target:"
        '
        'txtCameraTarget
        '
        Me.txtCameraTarget.Location = New System.Drawing.Point(123, 344)
        Me.txtCameraTarget.Name = "txtCameraTarget"
        Me.txtCameraTarget.Size = New System.Drawing.Size(361, 27)
        Me.txtCameraTarget.TabIndex = 78
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(16, 315)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(60, 20)
        Me.Label15.TabIndex = 77
        Me.Label15.Text = "Postion:"
        '
        'txtCameraPosition
        '
        Me.txtCameraPosition.Location = New System.Drawing.Point(123, 315)
        Me.txtCameraPosition.Name = "txtCameraPosition"
        Me.txtCameraPosition.Size = New System.Drawing.Size(361, 27)
        Me.txtCameraPosition.TabIndex = 76
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(16, 376)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(75, 20)
        Me.Label5.TabIndex = 81
        Me.Label5.Text = "Hyperlink:"
        '
        'txtHyperLink
        '
        Me.txtHyperLink.Location = New System.Drawing.Point(123, 373)
        Me.txtHyperLink.Name = "txtHyperLink"
        Me.txtHyperLink.Size = New System.Drawing.Size(589, 27)
        Me.txtHyperLink.TabIndex = 80
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(603, 439)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(109, 40)
        Me.Button2.TabIndex = 83
        Me.Button2.Text = "Cancel"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(477, 439)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(109, 40)
        Me.Button1.TabIndex = 82
        Me.Button1.Text = "OK"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(120, 261)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(58, 20)
        Me.Label6.TabIndex = 84
        Me.Label6.Text = "Width..."
        '
        'txtImgWidth
        '
        Me.txtImgWidth.Location = New System.Drawing.Point(123, 279)
        Me.txtImgWidth.Name = "txtImgWidth"
        Me.txtImgWidth.Size = New System.Drawing.Size(159, 27)
        Me.txtImgWidth.TabIndex = 85
        Me.txtImgWidth.Text = "100"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(604, 315)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(108, 52)
        Me.Button3.TabIndex = 86
        Me.Button3.Text = "From Camera Tool"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(490, 315)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(108, 52)
        Me.Button4.TabIndex = 87
        Me.Button4.Text = "Paste From Scene"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'txtPaste
        '
        Me.txtPaste.Location = New System.Drawing.Point(124, 439)
        Me.txtPaste.Name = "txtPaste"
        Me.txtPaste.Size = New System.Drawing.Size(183, 27)
        Me.txtPaste.TabIndex = 88
        Me.txtPaste.Visible = False
        '
        'frmAddAnno
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(772, 517)
        Me.Controls.Add(Me.txtPaste)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.txtImgWidth)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtHyperLink)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.txtCameraTarget)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.txtCameraPosition)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtImg)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtDesc)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtXYZ)
        Me.Controls.Add(Me.Label39)
        Me.Controls.Add(Me.txtTitle)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmAddAnno"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Annotation"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents txtTitle As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtXYZ As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDesc As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtImg As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtCameraTarget As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtCameraPosition As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtHyperLink As System.Windows.Forms.TextBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtImgWidth As System.Windows.Forms.TextBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents txtPaste As System.Windows.Forms.TextBox
End Class
