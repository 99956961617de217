' Lists the LAS/LAZ point-cloud files in a chosen folder with key header fields, then runs PDAL's
' height-above-ground pipeline on each checked file. Changing txtFolder also resets the output
' folder to its "hag" subfolder. Button2 fills the list from ReadLASHeader text, and
' butGetFeatures passes each checked name to RunHAG. RunHAG fills a resource template into
' pipeline.json, runs pdal.exe on it and then calls DeleteFile2 on it. RunHAG rebuilds input paths
' from txtFolder, so the list must match the current folder.
Imports System.IO

Public Class frmHAG

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Dim fpath, name As String
        Dim fname(), hdr(), singleline() As String
        Dim lasVersion, lasPointCount, lasMin, lasMax As String
        Dim lvi As ListViewItem

        If Not Directory.Exists(txtFolder.Text) Then
            Exit Sub
        End If

        ListView1.Items.Clear()

        labRunning.Text = "Running..."
        labRunning.ForeColor = Color.Red

        fname = System.IO.Directory.GetFiles(txtFolder.Text)

        For Each f As String In fname
            Me.Cursor = Cursors.WaitCursor
            If f.ToLower.EndsWith(".las") Or f.ToLower.EndsWith(".laz") Then
                ' LF is stripped before splitting on CR, so CRLF and bare CR endings both give one
                ' entry per header line.
                hdr = ReadLASHeader(f, False).Replace(vbLf, "").Split(vbCr)
                'Get Version
                lasVersion = ""
                ' These fields are reset for each file, so a key missing from one header shows
                ' blank instead of the previous file's value.
                lasPointCount = ""
                lasMin = ""
                lasMax = ""

                For Each x As String In hdr
                    ' The key is the lowercased text before the first colon. singleline(1) holds
                    ' only the text up to any second colon.
                    singleline = (x.ToLower.Trim).Split(":"c)
                    Select Case singleline(0)
                        Case "version major.minor"
                            lasVersion = singleline(1).Trim
                        Case "number of point records"
                            lasPointCount = singleline(1).Trim
                        Case "min x y z"
                            lasMin = singleline(1).Trim
                        Case "max x y z"
                            lasMax = singleline(1).Trim
                    End Select
                Next
                ' The bare file name is shown in the list and later joined back onto txtFolder by
                ' butGetFeatures.
                GetFileName(f, name, fpath)
                lvi = ListView1.Items.Add(name)

                lvi.SubItems.Add(lasVersion)
                lvi.SubItems.Add(lasPointCount)
                lvi.SubItems.Add(lasMin)
                lvi.SubItems.Add(lasMax)
            End If
        Next
        Me.Cursor = Cursors.Default
        labRunning.Text = "Waiting..."
        labRunning.ForeColor = Color.Black
    End Sub

    Private Sub RunHAG(argFile As String, argOutPth As String, argClassifyFirst As Boolean)
        Dim proc As Process = New Process()
        Application.DoEvents()

        Dim pthHAG As String
        Dim pdalFile As String

        pthHAG = argOutPth
        CreateFolder(pthHAG)
        pdalFile = g_PDALPath & "\pdal.exe"

        ' If pdal.exe is not found under g_PDALPath, the file is skipped with no message.
        If System.IO.File.Exists(pdalFile) Then

            proc.StartInfo.FileName = pdalFile

            Dim sFile As String = argFile
            Dim lasParams As String = My.Resources.pdal_hag
            If argClassifyFirst Then lasParams = My.Resources.pdal_hag_classfirst
            Dim fpath, fname As String
            GetFileName(sFile, fname, fpath)
            Dim lazFile As String
            Dim zExt As String
            ' Any name not ending in ".las" is treated as ".laz".
            If fname.ToLower.EndsWith(".las") Then
                zExt = ".las"
            Else
                zExt = ".laz"
            End If
            Dim zSuffix As String = "_hag.laz"
            ' Example: "Plot1.LAS" becomes "plot1.las", then "plot1_hag.laz" in the output folder.
            ' Replace changes every occurrence of the extension text.
            lazFile = pthHAG & "\" & fname.ToLower.Replace(zExt, zSuffix)

            ' An existing output makes the file skip, so a rerun only processes files still
            ' missing their output.
            If Not System.IO.File.Exists(lazFile) Then
                lasParams = lasParams.Replace("<LAS>", txtFolder.Text & "\" & fname)
                lasParams = lasParams.Replace("<OUT>", lazFile)
                ' Every backslash in the filled template becomes a forward slash, so no Windows
                ' path puts backslash escapes into the JSON.
                lasParams = lasParams.Replace("\", "/")
                Dim newFile As String = pthHAG & "\" & "pipeline.json"
                System.IO.File.WriteAllText(newFile, lasParams)

                proc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                ' Each run reuses the same pipeline.json. WaitForExit keeps the runs sequential,
                ' so no run overwrites another's pipeline.
                proc.StartInfo.Arguments = "pipeline """ & pthHAG & "\pipeline.json"""
                proc.Start()
                proc.WaitForExit()
                GC.Collect()
                DeleteFile2(pthHAG & "\pipeline.json")
            End If

        End If
        proc.Dispose()
        proc = Nothing

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim fd As FolderBrowserDialog = New FolderBrowserDialog()
        fd.SelectedPath = g_rootProjects & "\" & g_Project
        Dim dr As DialogResult = fd.ShowDialog()
        If dr <> System.Windows.Forms.DialogResult.Cancel Then
            txtFolder.Text = fd.SelectedPath
            ListView1.Items.Clear()
        End If
        fd.Dispose()
        fd = Nothing

    End Sub

    Private Sub butGetFeatures_Click(sender As Object, e As EventArgs) Handles butGetFeatures.Click
        butGetFeatures.Enabled = False

        Me.Cursor = Cursors.WaitCursor
        labRunning.Text = "Running..."
        labRunning.ForeColor = Color.Red

        ' This loop runs on the UI thread. Only the DoEvents call at the start of each RunHAG lets
        ' the form repaint.
        For Each lvi As ListViewItem In ListView1.CheckedItems
            RunHAG(txtFolder.Text & "\" & lvi.Text, txtOut.Text, CheckBox1.Checked)
        Next
        butGetFeatures.Enabled = True

        Me.Cursor = Cursors.Default
        labRunning.Text = "Waiting..."
        labRunning.ForeColor = Color.Black
    End Sub

    Private Sub txtFolder_TextChanged(sender As Object, e As EventArgs) Handles txtFolder.TextChanged
        ' This fires on every text change, including each keystroke, and calls CreateFolder each
        ' time.
        txtOut.Text = txtFolder.Text & "\hag"
        CreateFolder(txtOut.Text)
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        g_Form.LinkFolderClick(txtFolder.Text)
    End Sub

End Class
