''' <summary>
''' Lists the LAS/LAZ files in a chosen folder with fields read from their headers, converts checked
''' files between LAS versions 1.2 and 1.4 into an output folder, and can also compress, merge or
''' rename them. When a projection is chosen, the scan also writes a tile index of each file's
''' footprint as CSV, GeoJSON and an XML dataset. ListView1 is the shared state: Button2 fills it,
''' and butGetFeatures and Button3 act on its checked rows. Each row's Tag holds the raw header text
''' and SubItems(1) holds the version, so a folder must be scanned before converting or renaming.
''' </summary>
Public Class frmLASVersion


    Private Sub txtFolder_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFolder.TextChanged
        ' The output folder follows the input folder, so C:\data gives C:\data\out, and any hand
        ' edit to txtOut is overwritten whenever the folder changes.
        txtOut.Text = txtFolder.Text & "\out"

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim frmPF As New frmProjectFolders
        ' The picker starts at the project folder, and its Cancel and Browse flags decide the
        ' outcome: a folder browser starting at the same place, or the path typed in the picker.
        frmPF.FillDirs(g_rootProjects & "\" & g_Project)

        frmPF.ShowDialog()
        If frmPF.Cancel = False Then
            If frmPF.Browse = True Then
                Dim dialog1 As New FolderBrowserDialog
                dialog1.SelectedPath = g_rootProjects & "\" & g_Project

                If dialog1.ShowDialog() <> Windows.Forms.DialogResult.Cancel Then
                    Me.txtFolder.Text = dialog1.SelectedPath
                    ' Rows from the previous folder are dropped only when a new folder is
                    ' accepted; cancelling keeps both the folder and the list.
                    ListView1.Items.Clear()

                End If

                dialog1.Dispose()
                dialog1 = Nothing
            Else
                Me.txtFolder.Text = frmPF.TextBox1.Text
                ListView1.Items.Clear()
            End If


        End If

        frmPF.Dispose()
        frmPF = Nothing

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Only files directly in the folder are scanned, not subfolders.
        If System.IO.Directory.Exists(txtFolder.Text) = False Then Exit Sub

        ListView1.Items.Clear()
        Dim files() As String = System.IO.Directory.GetFiles(txtFolder.Text)
        CreateFolder(g_rootProjects & "\" & g_Project & "\gis")
        CreateFolder(g_rootProjects & "\" & g_Project & "\gis\index")
        Dim rootFolder As String = g_rootProjects & "\" & g_Project & "\gis\index"
        g_Form.Cursor = Cursors.WaitCursor
        System.Windows.Forms.Application.DoEvents()
        Dim fst As New List(Of String)
        ' The column order of this header row must match the rows built for each file below.
        fst.Add("tilename,tilepath,version,points,wkt")
        For Each fileStr As String In files
            ' The extension test ignores case, and all other files are skipped.
            If fileStr.ToLower.EndsWith(".las") Or fileStr.ToLower.EndsWith(".laz") Then

                ' An empty header result counts as a read failure, so the file is reported and
                ' gets neither a list row nor an index line.
                Dim s As String = ReadLASHeader(fileStr, CheckBox2.Checked)
                If s = "" Then
                    g_Form.ShowMessage("Error reading info. " & fileStr, False)

                    Continue For
                End If
                Dim sheader = s
                Dim version As String = ""
                Dim count As String = ""
                Dim min As String = ""
                Dim max As String = ""
                ' Line feeds are removed and the text is split on carriage returns, so each
                ' CRLF-terminated header line becomes one entry.
                s = s.Replace(vbLf, "")
                Dim arr = s.Split(vbCr)
                For Each str As String In arr
                    ' Each line is lowercased and split on colons, giving the label in arr2(0) and
                    ' the value in arr2(1); "Version major.minor: 1.4" sets version to "1.4".
                    Dim arr2 = str.ToLower.Trim.Split(":")

                    Select Case arr2(0)
                        Case "version major.minor"
                            version = arr2(1).Trim
                        Case "number of point records"
                            count = arr2(1).Trim
                        ' When both count labels are present, whichever comes later in the header
                        ' sets the count.
                        Case "extended number of point records"
                            count = arr2(1).Trim
                        Case "min x y z"
                            min = arr2(1).Trim
                        Case "max x y z"
                            max = arr2(1).Trim
                    End Select
                Next

                Dim tileName As String
                Dim tilePath As String
                GetFileName(fileStr, tileName, tilePath)
                Dim item = ListView1.Items.Add(tileName)
                ' The unmodified header is kept for the double-click viewer.
                item.Tag = sheader
                ' The subitem order is version, count, min, max, and the conversion code reads
                ' SubItems(1) as the version.
                item.SubItems.Add(version)
                item.SubItems.Add(count)
                item.SubItems.Add(min)
                item.SubItems.Add(max)

                ' Min and max are "x y z" strings split on single spaces, so index 0 is x and
                ' index 1 is y; Val yields 0 for text that is not numeric.
                Dim minArr = min.Split(" ")
                Dim maxArr = max.Split(" ")
                ' The corners run (minX,minY), (minX,maxY), (maxX,maxY), (maxX,minY); for min "100
                ' 200 5" and max "300 400 9" they are 100 200, 100 400, 300 400, 300 200.
                Dim p1 As PNT2D
                p1.X = Val(minArr(0))
                p1.Y = Val(minArr(1))
                Dim p2 As PNT2D
                p2.X = Val(minArr(0))
                p2.Y = Val(maxArr(1))
                Dim p3 As PNT2D
                p3.X = Val(maxArr(0))
                p3.Y = Val(maxArr(1))
                Dim p4 As PNT2D
                p4.X = Val(maxArr(0))
                p4.Y = Val(minArr(1))

                If cboProj4.Text <> "" Then
                    ' Combo entries have the form "name|definition", and the second pipe-separated
                    ' field is passed as the PROJ4 string.
                    Dim sProj4 As String = cboProj4.Text.Split("|")(1)
                    p1 = PROJ4toNAD83(p1.X, p1.Y, sProj4)
                    p2 = PROJ4toNAD83(p2.X, p2.Y, sProj4)
                    p3 = PROJ4toNAD83(p3.X, p3.Y, sProj4)
                    p4 = PROJ4toNAD83(p4.X, p4.Y, sProj4)

                End If
                ' The ring is closed by repeating p1, and invariant culture always writes '.' as
                ' the decimal point, keeping WKT numbers apart from the CSV commas.
                Dim wkt = "polygon ((" & p1.X.ToString(Globalization.CultureInfo.InvariantCulture) & " " & p1.Y.ToString(Globalization.CultureInfo.InvariantCulture) & ", " & p2.X.ToString(Globalization.CultureInfo.InvariantCulture) & " " & p2.Y.ToString(Globalization.CultureInfo.InvariantCulture) & ", " & p3.X.ToString(Globalization.CultureInfo.InvariantCulture) & " " & p3.Y.ToString(Globalization.CultureInfo.InvariantCulture) & ", " & p4.X.ToString(Globalization.CultureInfo.InvariantCulture) & " " & p4.Y.ToString(Globalization.CultureInfo.InvariantCulture) & ", " & p1.X.ToString(Globalization.CultureInfo.InvariantCulture) & " " & p1.Y.ToString(Globalization.CultureInfo.InvariantCulture) & "))"
                ' Only the WKT is quoted, because it contains commas; the other fields are written
                ' as they are.
                Dim s1 = tileName & "," & fileStr & "," & version & "," & count & ",""" & wkt & """"

                fst.Add(s1)


            End If
        Next

        ' The index is written only when a projection is chosen, and any failure is reported. Ticks
        ' give each run its own file name.
        If cboProj4.Text <> "" Then
            Try
                Dim outputFile = rootFolder & "\index" & Now.Ticks.ToString & ".csv"
                ' The GeoJSON and XML names are built from the CSV name by swapping its extension,
                ' so all three files share the same ticks stamp.
                Dim outputFile2 = outputFile.Replace(".csv", ".geojson")
                Dim gse = outputFile.Replace(".csv", ".shp.gse.xml")

                IO.File.WriteAllLines(outputFile, fst.ToArray)
                ' The select argument names the four attribute columns, leaving out wkt.
                ProcessCSVtoGeoJSON(outputFile, outputFile2, "-select tilename,tilepath,version,points")
                Dim q As New clsQGISXML
                ' The dataset built from the GeoJSON is written with its schema so the XML can be
                ' read back with its column types.
                Dim ds = q.ProcessJSON(outputFile2, "")
                ds.WriteXml(gse, XmlWriteMode.WriteSchema)
            Catch ex As Exception
                g_Form.ShowMessage("Error writing index. " & ex.Message, False)
            End Try
        End If

        ' The cursor and status are reset on every path, including runs where files were skipped.
        g_Form.Cursor = Cursors.Default
        labRunning.Text = "Waiting..."
        labRunning.ForeColor = Color.Black
    End Sub

    Private Sub MergeLAZ(ByVal argFolder As String)

        ' MergeLAZ fills the pdal_merge_las resource template, replacing <LAS> with every .laz in
        ' the folder and <OUT> with out_merge.laz in that folder. It then runs pdal pipeline
        ' hidden and removes the pipeline file.
        Dim pdalFileName = g_PDALPath & "\pdal.exe"
        Dim jsonStr = My.Resources.pdal_merge_las
        Dim processPg = New System.Diagnostics.Process
        Dim tileFname As String
        Dim tilePath As String
        GetFileName(argFolder, tileFname, tilePath)
        Dim s = tilePath
        GetFileName(s.TrimEnd("\"), tileFname, tilePath)
        Dim outFile = "out_merge.laz"
        Dim fileList As String = ""
        Dim fst = System.IO.Directory.GetFiles(argFolder, "*.laz")
        ' With no .laz files, no pipeline is written and PDAL is not started.
        If fst.Length = 0 Then Exit Sub
        For Each argFile In fst
            GetFileName(argFile, tileFname, tilePath)
            ' Each path is quoted and followed by a comma, e.g. "a.laz","b.laz", before being
            ' substituted for <LAS>.
            fileList = fileList & """" & argFile & ""","

        Next
        jsonStr = jsonStr.Replace("<LAS>", fileList)
        jsonStr = jsonStr.Replace("<OUT>", argFolder & "\" & outFile)
        ' Every backslash, including those in the paths, becomes a forward slash so that none is
        ' read as a JSON escape.
        jsonStr = jsonStr.Replace("\", "/")
        IO.File.WriteAllText(argFolder & "\pipeline.json", jsonStr)

        processPg.StartInfo.FileName = pdalFileName
        processPg.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        processPg.StartInfo.Arguments = "pipeline """ & argFolder & "\pipeline.json"""
        processPg.Start()
        ' Waiting for PDAL to exit makes sure the pipeline file is no longer needed when it is
        ' deleted.
        processPg.WaitForExit()
        GC.Collect()

        DeleteFile2(argFolder & "\pipeline.json")

    End Sub


    Private Sub butGetFeatures_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butGetFeatures.Click

        ' The button stays disabled while DoEvents runs during the loop, so a second click cannot
        ' start an overlapping run.
        butGetFeatures.Enabled = False

        Me.Cursor = Cursors.WaitCursor
        Dim LAS2LAS As String = Application.StartupPath & "\potree\las2las.exe"
        Dim LAZIP As String = Application.StartupPath & "\potree\laszip.exe"
        Try
            ' A failure here is reported, but the run still goes on.
            System.IO.Directory.CreateDirectory(txtOut.Text)
        Catch ex As Exception
            g_Form.ShowMessage("Error creating output folder. " & txtOut.Text & " " & ex.Message, False)
        End Try
        ' Conversion needs las2las.exe, but the merge step below runs whether or not it was found.
        If System.IO.File.Exists(LAS2LAS) = True Then
            Dim process1 As New System.Diagnostics.Process
            labRunning.Text = "Running..."
            labRunning.ForeColor = Color.Red
            System.Windows.Forms.Application.DoEvents()
            process1.StartInfo.FileName = LAS2LAS

            ' Only checked rows are processed, and each source path is rebuilt from the current
            ' txtFolder plus the row's file name.
            For Each drv As ListViewItem In ListView1.CheckedItems
                Me.Cursor = Cursors.WaitCursor

                Dim lassource = txtFolder.Text & "\" & drv.Text
                Dim lasdest = txtOut.Text & "\" & drv.Text

                ' RadioButton1 means the target is 1.2: files whose header reads exactly "1.4" are
                ' converted and every other file is copied. Otherwise the target is 1.4, files
                ' reading "1.2" are converted, and the rest are copied.
                If RadioButton1.Checked = True Then
                    If drv.SubItems(1).Text = "1.4" Then
                        Dim lassource2 = ""
                        ' LAZ input is first unpacked by laszip to a .las beside the source, then
                        ' converted, and the temporary .las is deleted afterwards.
                        If drv.Text.ToLower.EndsWith(".laz") Then
                            'decompress
                            process1.StartInfo.FileName = LAZIP
                            ' A text comparison ignores case, so "A.LAZ" becomes "A.las".
                            lassource2 = Replace(lassource, ".laz", ".las", Compare:=CompareMethod.Text)
                            DeleteFile2(lassource2)
                            process1.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                            process1.StartInfo.Arguments = "-i """ & lassource & """ -o """ & lassource2 & """"
                            process1.Start()
                            process1.WaitForExit()
                            lassource = lassource2
                        End If

                        ' FileName is set back because decompression switched the shared Process
                        ' object to laszip.
                        process1.StartInfo.FileName = LAS2LAS
                        process1.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                        process1.StartInfo.Arguments = "-i """ & lassource & """ -o """ & lasdest & """ -set_version 1.2"
                        process1.Start()
                        process1.WaitForExit()
                        If lassource2 <> "" Then DeleteFile2(lassource2)
                    Else 'version is 1.2 copy file

                        Try
                            ' Copies overwrite any existing file in the output folder.
                            System.IO.File.Copy(lassource, lasdest, True)
                        Catch ex As Exception
                            g_Form.ShowMessage("Error copying file. " & lassource & " " & ex.Message, False)
                        End Try
                    End If


                Else
                    If drv.SubItems(1).Text = "1.2" Then

                        process1.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                        process1.StartInfo.Arguments = "-i """ & lassource & """ -o """ & lasdest & """ -set_version 1.4"
                        process1.Start()
                        process1.WaitForExit()

                    Else
                        Try
                            System.IO.File.Copy(lassource, lasdest, True)
                        Catch ex As Exception
                            g_Form.ShowMessage("Error copying file. " & lassource & " " & ex.Message, False)
                        End Try
                    End If
                End If

                ' Memory is collected and the UI is pumped after each file so the form stays
                ' responsive.
                GC.Collect()
                System.Windows.Forms.Application.DoEvents()
            Next

            ' This pass compresses every .las in the output folder, not only the files from this
            ' run, and deletes each .las once its .laz is written.
            If CheckBox1.Checked = True Then
                Dim fst = System.IO.Directory.GetFiles(txtOut.Text)
                For Each str As String In fst
                    If str.ToLower.EndsWith(".las") Then
                        'compress
                        process1.StartInfo.FileName = LAZIP
                        Dim lassource2 = Replace(str, ".las", ".laz", Compare:=CompareMethod.Text)
                        DeleteFile2(lassource2)

                        process1.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                        process1.StartInfo.Arguments = "-i """ & str & """ -o """ & lassource2 & """"
                        process1.Start()
                        process1.WaitForExit()
                        DeleteFile2(str)
                    End If

                Next
            End If
            process1.Dispose()
            process1 = Nothing
        Else
            MsgBox("can't find exe")
        End If
        If chkMerge.Checked = True Then
            ' The old merge result is deleted first so that it is not picked up as an input to the
            ' new merge.
            DeleteFile2(txtOut.Text & "\out_merge.laz")
            MergeLAZ(txtOut.Text)
        End If
        butGetFeatures.Enabled = True

        Me.Cursor = Cursors.Default
        labRunning.Text = "Waiting..."
        labRunning.ForeColor = Color.Black
    End Sub

    Private Sub txtOut_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOut.TextChanged

    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        g_Form.LinkFolderClick(txtOut.Text)

    End Sub

    Private Sub ListView1_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseDoubleClick
        ' GetItemAt returns Nothing when the click falls outside any row, and then nothing is
        ' shown.
        Dim item = ListView1.GetItemAt(e.X, e.Y)


        If (Not (item Is Nothing)) Then
            Dim fShowText As New frmShowText
            ' The raw header text stored in Tag is displayed, with the caret at the start and
            ' nothing selected.
            fShowText.TextBox1.Text = item.Tag
            fShowText.TextBox1.SelectionStart = 0
            fShowText.TextBox1.SelectionLength = 0

            fShowText.ShowDialog()
            fShowText.Dispose()
            fShowText = Nothing

        End If
    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged

    End Sub

    Private Sub cboProj4_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboProj4.DropDown
        ' The combo is refilled from the defaults file on every drop-down, skipping blank lines,
        ' and the first entry is selected so edits to the file show up without restarting.
        Dim argProj4def As String = g_rootData & "\common\preferences\proj4_defaults.txt"

        cboProj4.Items.Clear()

        If System.IO.File.Exists(argProj4def) = True Then
            Dim fst = System.IO.File.ReadAllLines(argProj4def)
            For Each str As String In fst
                If str.Trim <> "" Then
                    cboProj4.Items.Add(str)
                End If
            Next

        End If

        If cboProj4.Items.Count > 0 Then cboProj4.SelectedIndex = 0
    End Sub

    Private Sub cboProj4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboProj4.SelectedIndexChanged


    End Sub

    Private Sub cboProj4_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboProj4.SelectedValueChanged

    End Sub

    Private Sub Label8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label8.Click

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Dim fRename As New frmRename
        fRename.ShowDialog()

        If fRename.Cancel = False Then
            g_Form.Cursor = Cursors.WaitCursor
            labRunning.Text = "Running..."
            labRunning.ForeColor = Color.Red
            System.Windows.Forms.Application.DoEvents()


            For Each drv As ListViewItem In ListView1.CheckedItems
                ' Every case-sensitive occurrence of the first text is replaced with the second;
                ' "tile_a.laz" with "tile_" to "t" becomes "ta.laz".
                Dim newdrv As String = drv.Text.Replace(fRename.TextBox1.Text, fRename.TextBox2.Text)

                Try
                    ' RenameFile takes only the new name, and if it fails the row keeps its old
                    ' text and nothing is reported.
                    My.Computer.FileSystem.RenameFile(txtFolder.Text & "\" & drv.Text, newdrv)
                    drv.Text = newdrv
                Catch ex As Exception

                End Try
            Next

        End If
        fRename.Dispose()
        fRename = Nothing
        g_Form.Cursor = Cursors.Default
        labRunning.Text = "Waiting..."
        labRunning.ForeColor = Color.Black

    End Sub
End Class
