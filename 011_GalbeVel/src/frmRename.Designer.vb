<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRename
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
        Me.labTextBox1 = New System.Windows.Forms.Label()
        Me.labTextBox1.Text = "Find"
        Me.labTextBox1.Location = New System.Drawing.Point(12, 15)
        Me.labTextBox1.Size = New System.Drawing.Size(110, 20)
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Location = New System.Drawing.Point(125, 12)
        Me.TextBox1.Size = New System.Drawing.Size(280, 23)
        Me.labTextBox2 = New System.Windows.Forms.Label()
        Me.labTextBox2.Text = "Replace with"
        Me.labTextBox2.Location = New System.Drawing.Point(12, 45)
        Me.labTextBox2.Size = New System.Drawing.Size(110, 20)
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Location = New System.Drawing.Point(125, 42)
        Me.TextBox2.Size = New System.Drawing.Size(280, 23)
        Me.butOK = New System.Windows.Forms.Button()
        Me.butOK.Name = "butOK"
        Me.butOK.Text = "OK"
        Me.butOK.Location = New System.Drawing.Point(12, 77)
        Me.butOK.Size = New System.Drawing.Size(90, 25)
        Me.butCancel = New System.Windows.Forms.Button()
        Me.butCancel.Name = "butCancel"
        Me.butCancel.Text = "Cancel"
        Me.butCancel.Location = New System.Drawing.Point(112, 77)
        Me.butCancel.Size = New System.Drawing.Size(90, 25)
        Me.ClientSize = New System.Drawing.Size(420, 117)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.labTextBox1, Me.TextBox1, Me.labTextBox2, Me.TextBox2, Me.butOK, Me.butCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.Name = "frmRename"
        Me.Text = "Rename files"
    End Sub

    Friend WithEvents labTextBox1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents labTextBox2 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents butOK As System.Windows.Forms.Button
    Friend WithEvents butCancel As System.Windows.Forms.Button
End Class
