<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBuildTxtList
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
        Me.CheckedListBox1 = New System.Windows.Forms.CheckedListBox()
        Me.CheckedListBox1.Name = "CheckedListBox1"
        Me.CheckedListBox1.Location = New System.Drawing.Point(12, 12)
        Me.CheckedListBox1.Size = New System.Drawing.Size(390, 23)
        Me.butOK = New System.Windows.Forms.Button()
        Me.butOK.Name = "butOK"
        Me.butOK.Text = "OK"
        Me.butOK.Location = New System.Drawing.Point(12, 47)
        Me.butOK.Size = New System.Drawing.Size(90, 25)
        Me.butCancel = New System.Windows.Forms.Button()
        Me.butCancel.Name = "butCancel"
        Me.butCancel.Text = "Cancel"
        Me.butCancel.Location = New System.Drawing.Point(112, 47)
        Me.butCancel.Size = New System.Drawing.Size(90, 25)
        Me.ClientSize = New System.Drawing.Size(420, 87)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.CheckedListBox1, Me.butOK, Me.butCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.Name = "frmBuildTxtList"
        Me.Text = "Text columns"
    End Sub

    Friend WithEvents CheckedListBox1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents butOK As System.Windows.Forms.Button
    Friend WithEvents butCancel As System.Windows.Forms.Button
End Class
