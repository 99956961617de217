<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddHotspotLayer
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
        Me.labTextBox1.Text = "Layer name"
        Me.labTextBox1.Location = New System.Drawing.Point(12, 15)
        Me.labTextBox1.Size = New System.Drawing.Size(110, 20)
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Location = New System.Drawing.Point(125, 12)
        Me.TextBox1.Size = New System.Drawing.Size(280, 23)
        Me.labComboBox1 = New System.Windows.Forms.Label()
        Me.labComboBox1.Text = "Type list"
        Me.labComboBox1.Location = New System.Drawing.Point(12, 45)
        Me.labComboBox1.Size = New System.Drawing.Size(110, 20)
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Location = New System.Drawing.Point(125, 42)
        Me.ComboBox1.Size = New System.Drawing.Size(280, 23)
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Location = New System.Drawing.Point(12, 72)
        Me.RadioButton1.Size = New System.Drawing.Size(390, 23)
        Me.RadioButton1.Text = "Images in the layer folder"
        Me.RadioButton1.Checked = True
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Location = New System.Drawing.Point(12, 102)
        Me.RadioButton2.Size = New System.Drawing.Size(390, 23)
        Me.RadioButton2.Text = "Images linked where they are"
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
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.labTextBox1, Me.TextBox1, Me.labComboBox1, Me.ComboBox1, Me.RadioButton1, Me.RadioButton2, Me.butOK, Me.butCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.Name = "frmAddHotspotLayer"
        Me.Text = "New hotspot layer"
    End Sub

    Friend WithEvents labTextBox1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents labComboBox1 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents butOK As System.Windows.Forms.Button
    Friend WithEvents butCancel As System.Windows.Forms.Button
End Class
