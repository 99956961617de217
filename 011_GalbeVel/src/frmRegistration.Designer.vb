<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegistration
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
        Me.labtxtCustomer = New System.Windows.Forms.Label()
        Me.labtxtCustomer.Text = "Customer ID"
        Me.labtxtCustomer.Location = New System.Drawing.Point(12, 15)
        Me.labtxtCustomer.Size = New System.Drawing.Size(110, 20)
        Me.txtCustomer = New System.Windows.Forms.TextBox()
        Me.txtCustomer.Name = "txtCustomer"
        Me.txtCustomer.Location = New System.Drawing.Point(125, 12)
        Me.txtCustomer.Size = New System.Drawing.Size(280, 23)
        Me.labtxtCode = New System.Windows.Forms.Label()
        Me.labtxtCode.Text = "Registration code"
        Me.labtxtCode.Location = New System.Drawing.Point(12, 45)
        Me.labtxtCode.Size = New System.Drawing.Size(110, 20)
        Me.txtCode = New System.Windows.Forms.TextBox()
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Location = New System.Drawing.Point(125, 42)
        Me.txtCode.Size = New System.Drawing.Size(280, 23)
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
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.labtxtCustomer, Me.txtCustomer, Me.labtxtCode, Me.txtCode, Me.butOK, Me.butCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.Name = "frmRegistration"
        Me.Text = "Z-Tools Registration"
    End Sub

    Friend WithEvents labtxtCustomer As System.Windows.Forms.Label
    Friend WithEvents txtCustomer As System.Windows.Forms.TextBox
    Friend WithEvents labtxtCode As System.Windows.Forms.Label
    Friend WithEvents txtCode As System.Windows.Forms.TextBox
    Friend WithEvents butOK As System.Windows.Forms.Button
    Friend WithEvents butCancel As System.Windows.Forms.Button
End Class
