''' <summary>Text to find (TextBox1) and its replacement (TextBox2) in file names.</summary>
Public Class frmRename
    Friend Cancel As Boolean = True

    Private Sub butOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butOK.Click
        Cancel = False
        Me.Close()
    End Sub

    Private Sub butCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancel.Click
        Cancel = True
        Me.Close()
    End Sub
End Class
