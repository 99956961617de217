''' <summary>XML to CSV tool, hosted in frmMain through its Panel1.</summary>
Public Class frmXMLtoCSV

    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The defaults read layers from the project's xml folder and write to its results folder.
        txtFolder.Text = g_rootProjects & "\" & g_Project & "\xml"
        txtOut.Text = g_rootProjects & "\" & g_Project & "\results"
        ListFiles()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim frm As FolderBrowserDialog = New FolderBrowserDialog With {.SelectedPath = txtFolder.Text}
        If frm.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            txtFolder.Text = frm.SelectedPath
            ListFiles()
        End If
        frm.Dispose()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ListFiles()
    End Sub

    Private Sub ListFiles()
        ListView1.Items.Clear()
        If Not IO.Directory.Exists(txtFolder.Text) Then Exit Sub
        Dim fname As String = ""
        Dim path As String = ""
        For Each file As String In IO.Directory.GetFiles(txtFolder.Text)
            GetFileName(file, fname, path)
            ' Every .xml file is listed, and each checked one is read as a DataSet with an inline
            ' schema on export.
            If fname.ToLower.EndsWith(".xml") Then ListView1.Items.Add(fname)
        Next
    End Sub

    Private Sub RunStart()
        butGetFeatures.Enabled = False
        Cursor = Cursors.WaitCursor
        labRunning.Text = "Running..."
        labRunning.ForeColor = Color.Red
        CreateFolder(txtOut.Text)
        Application.DoEvents()
    End Sub

    Private Sub RunEnd()
        butGetFeatures.Enabled = True
        Cursor = Cursors.Default
        labRunning.Text = "Waiting..."
        labRunning.ForeColor = Color.Black
    End Sub

    ''' <summary>Each checked GSE XML layer becomes &lt;output&gt;\&lt;name&gt;.csv, its geometry as WKT.</summary>
    Private Sub butGetFeatures_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butGetFeatures.Click
        RunStart()
        ' The Finally block runs RunEnd even when a file fails. The exception still propagates,
        ' and the files after it are not exported.
        Try
        For Each item As ListViewItem In ListView1.CheckedItems
            Dim ds As New DataSet
            ' Only the first table of each file is exported.
            ds.ReadXml(txtFolder.Text & "\" & item.Text, XmlReadMode.ReadSchema)
            ' The output name drops the layer suffix. "roads.shp.gse.xml" becomes "roads" and
            ' "data.xml" becomes "data", and Replace removes every occurrence, not just a trailing
            ' one.
            ExportXMLtoCSV(txtOut.Text, item.Text.Replace(".shp.gse.xml", "").Replace(".xml", ""), ds.Tables(0), True, False)
            ds.Dispose()
        Next
        Finally
        RunEnd()
        End Try
    End Sub
End Class
