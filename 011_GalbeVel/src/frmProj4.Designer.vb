<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProj4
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
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Location = New System.Drawing.Point(12, 12)
        Me.TextBox1.Size = New System.Drawing.Size(570, 220)
        Me.TextBox1.Multiline = True
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.butSave = New System.Windows.Forms.Button()
        Me.butSave.Name = "butSave"
        Me.butSave.Text = "Save"
        Me.butSave.Location = New System.Drawing.Point(12, 244)
        Me.butSave.Size = New System.Drawing.Size(90, 25)
        Me.butCancel = New System.Windows.Forms.Button()
        Me.butCancel.Name = "butCancel"
        Me.butCancel.Text = "Cancel"
        Me.butCancel.Location = New System.Drawing.Point(112, 244)
        Me.butCancel.Size = New System.Drawing.Size(90, 25)
        Me.ClientSize = New System.Drawing.Size(600, 284)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.TextBox1, Me.butSave, Me.butCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.Name = "frmProj4"
        Me.Text = "Defaults"
    End Sub

    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents butSave As System.Windows.Forms.Button
    Friend WithEvents butCancel As System.Windows.Forms.Button
End Class
