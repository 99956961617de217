Partial Public Class frmKYPointElev

    ''' <summary>Lists the layer's features, one root per row keyed by muid_g, as the twin frmProfileSection does.</summary>
    Private Sub butPreview_Click(sender As Object, e As EventArgs) Handles butPreview.Click
        Me.TreeView1.Nodes.Clear()
        ' With no name field chosen, the tree stays empty.
        If Me.cboName.Text = "" Then Return
        Dim ds As New DataSet
        ' The selected layer file is read from the xml subfolder with its embedded schema, and
        ' only its first table is listed.
        ds.ReadXml(txtFolder.Text & "\xml\" & Me.cboXML.Text, XmlReadMode.ReadSchema)
        For Each row As DataRow In ds.Tables(0).Rows
            ' The node key is the row's muid_g and its text is the chosen field; an empty value is
            ' shown as Unk.
            Dim objTreeNode As TreeNode = TreeView1.Nodes.Add(row("muid_g").ToString, row(Me.cboName.Text).ToString)
            If objTreeNode.Text = "" Then objTreeNode.Text = "Unk"
        Next
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Only root nodes are checked, and those are the only nodes this form adds.
        For Each node As TreeNode In Me.TreeView1.Nodes
            node.Checked = True
        Next
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        For Each node As TreeNode In Me.TreeView1.Nodes
            node.Checked = False
        Next
    End Sub
End Class
