''' <summary>Asks for one value: Label1 says what, TextBox1 holds it.</summary>
Public Class frmSettingValue
    Private Sub butOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butOK.Click
        Me.Close()
    End Sub
End Class
