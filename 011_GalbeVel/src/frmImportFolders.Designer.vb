<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportFolders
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
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Location = New System.Drawing.Point(12, 12)
        Me.RadioButton1.Size = New System.Drawing.Size(390, 23)
        Me.RadioButton1.Text = "GeoSync GO data entry layers"
        Me.RadioButton1.Checked = True
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Location = New System.Drawing.Point(12, 42)
        Me.RadioButton2.Size = New System.Drawing.Size(390, 23)
        Me.RadioButton2.Text = "Layers exported from QGIS"
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Location = New System.Drawing.Point(12, 72)
        Me.RadioButton3.Size = New System.Drawing.Size(390, 23)
        Me.RadioButton3.Text = "Z-Tools layer json (testing)"
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Location = New System.Drawing.Point(12, 102)
        Me.RadioButton4.Size = New System.Drawing.Size(390, 23)
        Me.RadioButton4.Text = "Z-Tools layer json"
        Me.butOK = New System.Windows.Forms.Button()
        Me.butOK.Name = "butOK"
        Me.butOK.Text = "OK"
        Me.butOK.Location = New System.Drawing.Point(12, 137)
        Me.butOK.Size = New System.Drawing.Size(90, 25)
        Me.butCancel = New System.Windows.Forms.Button()
        Me.butCancel.Name = "butCancel"
        Me.butCancel.Text = "Cancel"
        Me.butCancel.Location = New System.Drawing.Point(112, 137)
        Me.butCancel.Size = New System.Drawing.Size(90, 25)
        Me.ClientSize = New System.Drawing.Size(420, 177)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.RadioButton1, Me.RadioButton2, Me.RadioButton3, Me.RadioButton4, Me.butOK, Me.butCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.Name = "frmImportFolders"
        Me.Text = "Import from..."
    End Sub

    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents butOK As System.Windows.Forms.Button
    Friend WithEvents butCancel As System.Windows.Forms.Button
End Class
