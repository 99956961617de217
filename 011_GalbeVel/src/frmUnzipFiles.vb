''' <summary>Unzip Files tool, hosted in frmMain through its Panel1.</summary>
Public Class frmUnzipFiles

    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The defaults are the project's tile download folder, with output to its unzipped
        ' subfolder.
        txtFolder.Text = g_rootProjects & "\" & g_Project & "\z_tools\tile_downloads"
        txtOut.Text = g_rootProjects & "\" & g_Project & "\z_tools\tile_downloads\unzipped"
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
            ' Only .zip names are listed, with the extension compared case-insensitively.
            If fname.ToLower.EndsWith(".zip") Then ListView1.Items.Add(fname)
        Next
    End Sub

    Private Sub RunStart()
        butGetFeatures.Enabled = False
        Cursor = Cursors.WaitCursor
        labRunning.Text = "Running..."
        labRunning.ForeColor = Color.Red
        ' The output folder is created before anything is unzipped.
        CreateFolder(txtOut.Text)
        Application.DoEvents()
    End Sub

    Private Sub RunEnd()
        butGetFeatures.Enabled = True
        Cursor = Cursors.Default
        labRunning.Text = "Waiting..."
        labRunning.ForeColor = Color.Black
    End Sub

    Private Sub butGetFeatures_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butGetFeatures.Click
        RunStart()
        Dim unzip As New clsDownloadUnzip
        ' The list view itself is passed along with both folder paths. No separate list of names
        ' is built here.
        unzip.UnzipFilesChecked(txtFolder.Text, txtOut.Text, ListView1)
        RunEnd()
    End Sub
End Class
