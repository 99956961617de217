Partial Public Class frmProcessDXF
    Inherits System.Windows.Forms.Form

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Passes the folder box's text as it reads at click time.
        g_Form.LinkFolderClick(txtFolder.Text)
    End Sub
End Class
