''' <summary>Picks where layers are imported from: Selection is the index of the choice (0 to 3), -1 when cancelled.</summary>
Public Class frmImportFolders
    Friend Selection As Integer = -1

    Private Sub butOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butOK.Click
        Dim choices() As RadioButton = {RadioButton1, RadioButton2, RadioButton3, RadioButton4}
        Selection = Array.FindIndex(choices, Function(r) r.Checked)
        Me.Close()
    End Sub

    Private Sub butCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancel.Click
        Selection = -1
        Me.Close()
    End Sub
End Class
