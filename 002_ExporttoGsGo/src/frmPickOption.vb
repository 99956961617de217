''' <summary>
''' Options of a roads write (clsXGGeoCodeDB.mvarcmdWrite2_Click): build roads (CheckBox1, with
''' point thinning CheckBox3 at tolerance TextBox2), build intersections (CheckBox2, tolerance
''' TextBox1, search ComboBox1 "Rectangle" or "POINT"; CheckBox4 by SQL, CheckBox5 unique pairs).
''' </summary>
Public Class frmPickOption

    Private Sub frmPickOption_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If ComboBox1.SelectedIndex < 0 Then ComboBox1.SelectedIndex = 0
    End Sub

    Private Sub CheckBox4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckedChanged
        CheckBox5.Enabled = CheckBox4.Checked
    End Sub

    Private Sub butOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butOK.Click
        Me.Close()
    End Sub
End Class
