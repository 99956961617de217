''' <summary>Shows a text in TextBox1.</summary>
Public Class frmShowText
    Private Sub butClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butClose.Click
        Me.Close()
    End Sub
End Class
