<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmShowText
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
        Me.butClose = New System.Windows.Forms.Button()
        Me.butClose.Name = "butClose"
        Me.butClose.Text = "Close"
        Me.butClose.Location = New System.Drawing.Point(12, 244)
        Me.butClose.Size = New System.Drawing.Size(90, 25)
        Me.ClientSize = New System.Drawing.Size(600, 284)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.TextBox1, Me.butClose})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.Name = "frmShowText"
        Me.Text = "Text"
    End Sub

    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents butClose As System.Windows.Forms.Button
End Class
