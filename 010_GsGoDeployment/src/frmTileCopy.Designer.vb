<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTileCopy
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtWebID = New System.Windows.Forms.TextBox()
        Me.txtPwd = New System.Windows.Forms.TextBox()
        Me.butConnect = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtFolder = New System.Windows.Forms.TextBox()
        Me.butBrowse = New System.Windows.Forms.Button()
        Me.butCopy = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.butClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "WebID / Password"
        Me.txtWebID.Location = New System.Drawing.Point(120, 12)
        Me.txtWebID.Name = "txtWebID"
        Me.txtWebID.Size = New System.Drawing.Size(120, 20)
        Me.txtPwd.Location = New System.Drawing.Point(246, 12)
        Me.txtPwd.Name = "txtPwd"
        Me.txtPwd.Size = New System.Drawing.Size(120, 20)
        Me.txtPwd.UseSystemPasswordChar = True
        Me.butConnect.Location = New System.Drawing.Point(372, 10)
        Me.butConnect.Name = "butConnect"
        Me.butConnect.Size = New System.Drawing.Size(75, 24)
        Me.butConnect.Text = "Sign In"
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(453, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Not Connected"
        Me.txtFolder.Location = New System.Drawing.Point(12, 44)
        Me.txtFolder.Name = "txtFolder"
        Me.txtFolder.Size = New System.Drawing.Size(435, 20)
        Me.butBrowse.Location = New System.Drawing.Point(453, 42)
        Me.butBrowse.Name = "butBrowse"
        Me.butBrowse.Size = New System.Drawing.Size(75, 24)
        Me.butBrowse.Text = "Folder..."
        Me.butCopy.Enabled = False
        Me.butCopy.Location = New System.Drawing.Point(12, 74)
        Me.butCopy.Name = "butCopy"
        Me.butCopy.Size = New System.Drawing.Size(110, 24)
        Me.butCopy.Text = "Copy Tiles"
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(130, 79)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = ""
        Me.butClose.Location = New System.Drawing.Point(453, 74)
        Me.butClose.Name = "butClose"
        Me.butClose.Size = New System.Drawing.Size(75, 24)
        Me.butClose.Text = "Close"
        Me.ClientSize = New System.Drawing.Size(545, 110)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.txtWebID, Me.txtPwd, Me.butConnect, Me.Label2, Me.txtFolder, Me.butBrowse, Me.butCopy, Me.Label3, Me.butClose})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmTileCopy"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "GeoSync Go Tile Copy"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtWebID As System.Windows.Forms.TextBox
    Friend WithEvents txtPwd As System.Windows.Forms.TextBox
    Friend WithEvents butConnect As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtFolder As System.Windows.Forms.TextBox
    Friend WithEvents butBrowse As System.Windows.Forms.Button
    Friend WithEvents butCopy As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents butClose As System.Windows.Forms.Button
End Class
