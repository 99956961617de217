<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDeedRunner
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lstFiles = New System.Windows.Forms.ListBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtFileName = New System.Windows.Forms.TextBox()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lstCalls = New System.Windows.Forms.ListBox()
        Me.txtCall = New System.Windows.Forms.TextBox()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.btnChange = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lstCorners = New System.Windows.Forms.ListBox()
        Me.labStats = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtX = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtY = New System.Windows.Forms.TextBox()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnCSV = New System.Windows.Forms.Button()
        Me.btnDXF = New System.Windows.Forms.Button()
        Me.labStatus = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(200, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Deed files"
        '
        'lstFiles
        '
        Me.lstFiles.FormattingEnabled = True
        Me.lstFiles.ItemHeight = 15
        Me.lstFiles.Sorted = True
        Me.lstFiles.Location = New System.Drawing.Point(12, 27)
        Me.lstFiles.Name = "lstFiles"
        Me.lstFiles.Size = New System.Drawing.Size(200, 304)
        Me.lstFiles.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 336)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(200, 15)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "File name"
        '
        'txtFileName
        '
        Me.txtFileName.Location = New System.Drawing.Point(12, 354)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(200, 23)
        Me.txtFileName.TabIndex = 3
        '
        'btnNew
        '
        Me.btnNew.Location = New System.Drawing.Point(12, 383)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(75, 25)
        Me.btnNew.TabIndex = 4
        Me.btnNew.Text = "New"
        Me.btnNew.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(224, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(320, 15)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Calls"
        '
        'lstCalls
        '
        Me.lstCalls.FormattingEnabled = True
        Me.lstCalls.ItemHeight = 15
        Me.lstCalls.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstCalls.Location = New System.Drawing.Point(224, 27)
        Me.lstCalls.Name = "lstCalls"
        Me.lstCalls.Size = New System.Drawing.Size(320, 199)
        Me.lstCalls.TabIndex = 6
        '
        'txtCall
        '
        Me.txtCall.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCall.Location = New System.Drawing.Point(224, 232)
        Me.txtCall.Name = "txtCall"
        Me.txtCall.Size = New System.Drawing.Size(320, 23)
        Me.txtCall.TabIndex = 7
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(224, 261)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(75, 25)
        Me.btnAdd.TabIndex = 8
        Me.btnAdd.Text = "Add"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'btnChange
        '
        Me.btnChange.Location = New System.Drawing.Point(305, 261)
        Me.btnChange.Name = "btnChange"
        Me.btnChange.Size = New System.Drawing.Size(75, 25)
        Me.btnChange.TabIndex = 9
        Me.btnChange.Text = "Change"
        Me.btnChange.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(386, 261)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(75, 25)
        Me.btnDelete.TabIndex = 10
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(556, 9)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(250, 15)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Corners"
        '
        'lstCorners
        '
        Me.lstCorners.FormattingEnabled = True
        Me.lstCorners.ItemHeight = 15
        Me.lstCorners.Location = New System.Drawing.Point(556, 27)
        Me.lstCorners.Name = "lstCorners"
        Me.lstCorners.Size = New System.Drawing.Size(250, 259)
        Me.lstCorners.TabIndex = 12
        '
        'labStats
        '
        Me.labStats.Location = New System.Drawing.Point(224, 298)
        Me.labStats.Name = "labStats"
        Me.labStats.Size = New System.Drawing.Size(582, 36)
        Me.labStats.TabIndex = 13
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(224, 345)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(40, 15)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "POB X"
        '
        'txtX
        '
        Me.txtX.Location = New System.Drawing.Point(270, 342)
        Me.txtX.Name = "txtX"
        Me.txtX.Size = New System.Drawing.Size(100, 23)
        Me.txtX.TabIndex = 15
        Me.txtX.Text = "0"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(380, 345)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(40, 15)
        Me.Label6.TabIndex = 16
        Me.Label6.Text = "POB Y"
        '
        'txtY
        '
        Me.txtY.Location = New System.Drawing.Point(426, 342)
        Me.txtY.Name = "txtY"
        Me.txtY.Size = New System.Drawing.Size(100, 23)
        Me.txtY.TabIndex = 17
        Me.txtY.Text = "0"
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(224, 383)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 25)
        Me.btnSave.TabIndex = 18
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnCSV
        '
        Me.btnCSV.Location = New System.Drawing.Point(305, 383)
        Me.btnCSV.Name = "btnCSV"
        Me.btnCSV.Size = New System.Drawing.Size(90, 25)
        Me.btnCSV.TabIndex = 19
        Me.btnCSV.Text = "Export CSV"
        Me.btnCSV.UseVisualStyleBackColor = True
        '
        'btnDXF
        '
        Me.btnDXF.Location = New System.Drawing.Point(401, 383)
        Me.btnDXF.Name = "btnDXF"
        Me.btnDXF.Size = New System.Drawing.Size(90, 25)
        Me.btnDXF.TabIndex = 20
        Me.btnDXF.Text = "Export DXF"
        Me.btnDXF.UseVisualStyleBackColor = True
        '
        'labStatus
        '
        Me.labStatus.Location = New System.Drawing.Point(12, 420)
        Me.labStatus.Name = "labStatus"
        Me.labStatus.Size = New System.Drawing.Size(794, 15)
        Me.labStatus.TabIndex = 21
        '
        'frmDeedRunner
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(818, 444)
        Me.Controls.Add(Me.labStatus)
        Me.Controls.Add(Me.btnDXF)
        Me.Controls.Add(Me.btnCSV)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.txtY)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtX)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.labStats)
        Me.Controls.Add(Me.lstCorners)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnChange)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.txtCall)
        Me.Controls.Add(Me.lstCalls)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnNew)
        Me.Controls.Add(Me.txtFileName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lstFiles)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmDeedRunner"
        Me.Text = "DeedRunner"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lstFiles As System.Windows.Forms.ListBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lstCalls As System.Windows.Forms.ListBox
    Friend WithEvents txtCall As System.Windows.Forms.TextBox
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnChange As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lstCorners As System.Windows.Forms.ListBox
    Friend WithEvents labStats As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtX As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtY As System.Windows.Forms.TextBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnCSV As System.Windows.Forms.Button
    Friend WithEvents btnDXF As System.Windows.Forms.Button
    Friend WithEvents labStatus As System.Windows.Forms.Label
End Class
