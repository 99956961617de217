''' <summary>ASC to LAS tool, hosted in frmMain through its Panel1.</summary>
Public Class frmASCtoLAS

    ''' <summary>
    ''' The input folder defaults to the project's ASCII grid folder, the same folder frmIMGtoASC
    ''' writes to by default, so the two tools chain without browsing; the output is its parent
    ''' folder.
    ''' </summary>
    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtFolder.Text = g_rootProjects & "\" & g_Project & "\z_tools\output_las\asc"
        txtOut.Text = g_rootProjects & "\" & g_Project & "\z_tools\output_las"
        ListFiles()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The dialog opens at the current input folder, and only a result other than Cancel
        ' replaces it and relists the files.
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
        ' A missing folder leaves the list empty instead of letting GetFiles throw.
        If Not IO.Directory.Exists(txtFolder.Text) Then Exit Sub
        Dim fname As String = ""
        Dim path As String = ""
        For Each file As String In IO.Directory.GetFiles(txtFolder.Text)
            GetFileName(file, fname, path)
            ' Only names ending in .asc, compared in lower case, are listed; fname as filled by
            ' GetFileName is the text later joined back onto txtFolder.
            If fname.ToLower.EndsWith(".asc") Then ListView1.Items.Add(fname)
        Next
    End Sub

    Private Sub RunStart()
        butGetFeatures.Enabled = False
        Cursor = Cursors.WaitCursor
        labRunning.Text = "Running..."
        labRunning.ForeColor = Color.Red
        ' The output folder is created here, before any point file or .laz is written into it.
        CreateFolder(txtOut.Text)
        ' The work runs on the UI thread, so DoEvents lets the disabled button, wait cursor and
        ' red label repaint before the blocking loop starts.
        Application.DoEvents()
    End Sub

    Private Sub RunEnd()
        butGetFeatures.Enabled = True
        Cursor = Cursors.Default
        labRunning.Text = "Waiting..."
        labRunning.ForeColor = Color.Black
    End Sub

    ''' <summary>Each checked ASCII grid becomes &lt;output&gt;\&lt;name&gt;.laz, one point per cell centre with data (las2las).</summary>
    Private Sub butGetFeatures_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butGetFeatures.Click
        RunStart()
        For Each item As ListViewItem In ListView1.CheckedItems
            Dim dem As New clsAsciiDEM
            dem.InitializeDem(txtFolder.Text & "\" & item.Text, False)
            Dim nm As String = IO.Path.GetFileNameWithoutExtension(item.Text)
            Dim txt As String = txtOut.Text & "\" & nm & ".txt"
            Dim inv = Globalization.CultureInfo.InvariantCulture
            Using sw As New IO.StreamWriter(txt)
                For r As Integer = 0 To dem.nRows - 1
                    For c As Integer = 0 To dem.nCols - 1
                        ' Points sit at cell centres. Rows count from the top, so row 0 maps to
                        ' the highest y: with nRows 10, r = 0 gives lly + 9.5 * dy and c = 0 gives
                        ' llx + 0.5 * dx.
                        Dim x As Double = dem.llx + (c + 0.5) * dem.dx
                        Dim y As Double = dem.lly + (dem.nRows - r - 0.5) * dem.dy
                        ' Cells whose value equals NoData are skipped, so the text file holds only
                        ' cells with data.
                        Dim z As Double = dem.GetDemValue(x, y)
                        ' The invariant culture keeps a period as the decimal separator, which the
                        ' space-separated x y z parse expects.
                        If z <> dem.NoData Then sw.WriteLine(x.ToString(inv) & " " & y.ToString(inv) & " " & z.ToString(inv))
                    Next
                Next
            End Using
            Dim p As New Process
            Try
                p.StartInfo.FileName = Application.StartupPath & "\potree\las2las.exe"
                ' The quotes keep paths with spaces intact; -iparse xyz reads each line as x, y,
                ' z, and the .laz takes the grid's base name.
                p.StartInfo.Arguments = "-i """ & txt & """ -iparse xyz -o """ & txtOut.Text & "\" & nm & ".laz"""
                p.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                p.Start()
                ' Waiting keeps to one conversion at a time and lets the text file be deleted only
                ' after las2las is done with it.
                p.WaitForExit()
            Catch ex As Exception
                labRunning.Text = ex.Message
            End Try
            p.Dispose()
            ' The intermediate text file is removed whether or not las2las started.
            DeleteFile2(txt)
        Next
        RunEnd()
    End Sub
End Class
