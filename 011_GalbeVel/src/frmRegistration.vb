''' <summary>Takes the customer id and registration code into My.Settings; CheckRegistration then checks them.</summary>
Public Class frmRegistration
    Private Sub frmRegistration_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The form opens showing the stored id and code so they can be edited.
        txtCustomer.Text = My.Settings.CustomerID
        txtCode.Text = My.Settings.RegCode
    End Sub

    Private Sub butOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butOK.Click
        ' Values are trimmed before being stored, and Save keeps them for later runs. Cancel
        ' closes the form without touching My.Settings.
        My.Settings.CustomerID = txtCustomer.Text.Trim
        My.Settings.RegCode = txtCode.Text.Trim
        My.Settings.Save()
        Me.Close()
    End Sub

    Private Sub butCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancel.Click
        Me.Close()
    End Sub
End Class
