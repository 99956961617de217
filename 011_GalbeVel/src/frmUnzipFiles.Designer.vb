<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUnzipFiles
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtFolder = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtOut = New System.Windows.Forms.TextBox()
        Me.butGetFeatures = New System.Windows.Forms.Button()
        Me.labRunning = New System.Windows.Forms.Label()
        Me.labTitle = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.labTitle)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.txtFolder)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.Button2)
        Me.Panel1.Controls.Add(Me.ListView1)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.txtOut)
        Me.Panel1.Controls.Add(Me.butGetFeatures)
        Me.Panel1.Controls.Add(Me.labRunning)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(640, 480)
        '
        Me.labTitle.Text = "Unzip Files"
        Me.labTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold)
        Me.labTitle.Location = New System.Drawing.Point(12, 9)
        Me.labTitle.Size = New System.Drawing.Size(600, 20)
        Me.Label1.Text = "Input folder"
        Me.Label1.Location = New System.Drawing.Point(12, 40)
        Me.Label1.Size = New System.Drawing.Size(90, 20)
        Me.txtFolder.Location = New System.Drawing.Point(105, 37)
        Me.txtFolder.Size = New System.Drawing.Size(380, 20)
        Me.txtFolder.Name = "txtFolder"
        Me.Button1.Text = "Browse"
        Me.Button1.Location = New System.Drawing.Point(490, 35)
        Me.Button1.Size = New System.Drawing.Size(60, 23)
        Me.Button1.Name = "Button1"
        Me.Button2.Text = "List"
        Me.Button2.Location = New System.Drawing.Point(555, 35)
        Me.Button2.Size = New System.Drawing.Size(60, 23)
        Me.Button2.Name = "Button2"
        Me.ListView1.CheckBoxes = True
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.ListView1.View = System.Windows.Forms.View.Details
        Me.ListView1.Location = New System.Drawing.Point(12, 65)
        Me.ListView1.Size = New System.Drawing.Size(603, 300)
        Me.ListView1.Name = "ListView1"
        Me.ColumnHeader1.Text = "File"
        Me.ColumnHeader1.Width = 560
        Me.Label2.Text = "Output folder"
        Me.Label2.Location = New System.Drawing.Point(12, 375)
        Me.Label2.Size = New System.Drawing.Size(90, 20)
        Me.txtOut.Location = New System.Drawing.Point(105, 372)
        Me.txtOut.Size = New System.Drawing.Size(510, 20)
        Me.txtOut.Name = "txtOut"
        Me.butGetFeatures.Text = "Unzip"
        Me.butGetFeatures.Location = New System.Drawing.Point(12, 430)
        Me.butGetFeatures.Size = New System.Drawing.Size(100, 25)
        Me.butGetFeatures.Name = "butGetFeatures"
        Me.labRunning.Text = "Waiting..."
        Me.labRunning.Location = New System.Drawing.Point(120, 435)
        Me.labRunning.Size = New System.Drawing.Size(300, 20)
        '
        'frmUnzipFiles
        '
        Me.ClientSize = New System.Drawing.Size(640, 480)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "frmUnzipFiles"
        Me.Text = "Unzip Files"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtFolder As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtOut As System.Windows.Forms.TextBox
    Friend WithEvents butGetFeatures As System.Windows.Forms.Button
    Friend WithEvents labRunning As System.Windows.Forms.Label
    Friend WithEvents labTitle As System.Windows.Forms.Label
End Class
