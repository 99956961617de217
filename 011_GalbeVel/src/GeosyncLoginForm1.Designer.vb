<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GeosyncLoginForm1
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtAccount = New System.Windows.Forms.TextBox()
        Me.txtUser = New System.Windows.Forms.TextBox()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.butSignIn = New System.Windows.Forms.Button()
        Me.butCancel = New System.Windows.Forms.Button()
        Me.labStatus = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        Me.Label1.Text = "Account"
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Size = New System.Drawing.Size(80, 20)
        Me.Label2.Text = "User"
        Me.Label2.Location = New System.Drawing.Point(12, 45)
        Me.Label2.Size = New System.Drawing.Size(80, 20)
        Me.Label3.Text = "Password"
        Me.Label3.Location = New System.Drawing.Point(12, 75)
        Me.Label3.Size = New System.Drawing.Size(80, 20)
        Me.txtAccount.Location = New System.Drawing.Point(95, 12)
        Me.txtAccount.Size = New System.Drawing.Size(200, 20)
        Me.txtUser.Location = New System.Drawing.Point(95, 42)
        Me.txtUser.Size = New System.Drawing.Size(200, 20)
        Me.txtPassword.Location = New System.Drawing.Point(95, 72)
        Me.txtPassword.Size = New System.Drawing.Size(200, 20)
        Me.txtPassword.UseSystemPasswordChar = True
        Me.butSignIn.Text = "Sign In"
        Me.butSignIn.Location = New System.Drawing.Point(95, 105)
        Me.butSignIn.Size = New System.Drawing.Size(95, 25)
        Me.butCancel.Text = "Cancel"
        Me.butCancel.Location = New System.Drawing.Point(200, 105)
        Me.butCancel.Size = New System.Drawing.Size(95, 25)
        Me.labStatus.Location = New System.Drawing.Point(12, 140)
        Me.labStatus.Size = New System.Drawing.Size(290, 20)
        Me.ClientSize = New System.Drawing.Size(315, 170)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.Label2, Me.Label3, Me.txtAccount, Me.txtUser, Me.txtPassword, Me.butSignIn, Me.butCancel, Me.labStatus})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "GeosyncLoginForm1"
        Me.Text = "GeoSync Sign In"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtAccount As System.Windows.Forms.TextBox
    Friend WithEvents txtUser As System.Windows.Forms.TextBox
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents butSignIn As System.Windows.Forms.Button
    Friend WithEvents butCancel As System.Windows.Forms.Button
    Friend WithEvents labStatus As System.Windows.Forms.Label
End Class
