''' <summary>A new hotspot layer: name (TextBox1), type list (ComboBox1), and whether images are kept in the layer folder (RadioButton1).</summary>
Public Class frmAddHotspotLayer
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
