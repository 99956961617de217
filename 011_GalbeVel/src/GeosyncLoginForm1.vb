Imports System.Security.Cryptography

''' <summary>
''' GeoSync cloud sign-in: the account's user row (table "users", partition key the account, row key the
''' user name) must be enabled and hold the hash of the password given (SHA-256 of salt and password, Base64).
''' After a sign-in SignedInUser holds the row; otherwise Nothing.
''' </summary>
Public Class GeosyncLoginForm1
    Friend SignedInUser As User = Nothing

    Friend Shared Function HashPassword(ByVal argSalt As String, ByVal argPassword As String) As String
        Using sha As SHA256 = SHA256.Create()
            Return Convert.ToBase64String(sha.ComputeHash(System.Text.Encoding.UTF8.GetBytes(argSalt & argPassword)))
        End Using
    End Function

    Private Sub butSignIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSignIn.Click
        SignedInUser = Nothing
        Dim ag As New clsGeoSyncCloud
        If Not ag.ConnecttoGeoSyncAzure() Then
            labStatus.Text = "Cloud storage not reachable."
            Exit Sub
        End If
        For Each u As User In ag.QueryGeoSyncUsers(txtAccount.Text.Trim)
            If u.RowKey.ToLower = txtUser.Text.Trim.ToLower AndAlso u.Enabled AndAlso u.PasswordHash = HashPassword(u.PasswordSalt, txtPassword.Text) Then
                SignedInUser = u
                Me.Close()
                Exit Sub
            End If
        Next
        labStatus.Text = "Account, user or password not valid."
    End Sub

    Private Sub butCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancel.Click
        Me.Close()
    End Sub
End Class
