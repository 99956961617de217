''' <summary>Edits the hotspot type list, one type per line (TextBox1).</summary>
Public Class frmEditTypeList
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
