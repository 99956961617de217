''' <summary>
''' Lets the user pick a folder of LAS/LAZ point cloud files, lists each file's header details, and
''' runs one chosen operation over the checked files. Each operation launches an external
''' command-line tool and waits for it to finish. Button1_Click sets txtFolder, and its change
''' handler points txtOut at an out subfolder. Button2_Click then fills ListView1 from the headers,
''' and butGetFeatures_Click dispatches on the checked radio button. Most operations fill a PDAL
''' pipeline template from the resources, write it as pipeline.json in the output folder and run
''' pdal.exe on it, so runs must stay one at a time because that file name is shared.
''' </summary>
Public Class frmFilterLAS
    ''' <summary>
    ''' Fills the grid filter template for one file and runs PDAL on it, writing a file of the same
    ''' name into argOutPth. Unlike the other filters here, it does not delete an earlier result
    ''' first, so a file already in the output folder is kept and PDAL is not run for it again.
    ''' </summary>
    Private Sub FilterLAZGrid(ByVal argFile As String, ByVal argOutPth As String, ByVal argGrid As String)
        Dim objp As New Process
        Dim lazTool As String
        Dim xmlStr As String
        Dim outfile As String
        Dim file As String, fileName As String, filePath As String

        Dim pdalout As String
        ' Lets the form handle pending paint and input messages, since these filters are called in
        ' a loop over many files on the UI thread.
        Application.DoEvents()

        pdalout = argOutPth
        ' The output folder must exist before pipeline.json is written into it below.
        CreateFolder(pdalout)

        lazTool = g_PDALPath + "\pdal.exe"
        ' When pdal.exe is not found under g_PDALPath, nothing is written or run and the method
        ' returns silently.
        If System.IO.File.Exists(lazTool) = True Then
            objp.StartInfo.FileName = lazTool

            file = argFile
            xmlStr = My.Resources.pdal_filter_grid
            ' Only the name part taken from argFile is used; the input path given to PDAL is
            ' rebuilt from txtFolder.Text, so argFile must lie in that folder.
            Call GetFileName(file, fileName, filePath)

            outfile = pdalout + "\" + fileName.ToLower.Replace(".laz", ".laz")


            If System.IO.File.Exists(outfile) = False Then
                xmlStr = xmlStr.Replace("<LAS>", txtFolder.Text & "\" & fileName)
                xmlStr = xmlStr.Replace("<OUT>", outfile)
                xmlStr = xmlStr.Replace("<GRID>", argGrid)
                ' Backslashes become forward slashes so the Windows paths do not act as escape
                ' characters inside the JSON text, and Windows accepts forward slashes in paths.
                ' The replacement runs after the placeholders are filled so that it also covers
                ' the inserted paths.
                xmlStr = xmlStr.Replace("\", "/")

                ' Every filter uses the same pipeline.json name in the output folder, so this file
                ' is overwritten on each call and holds this file's pipeline only while the run
                ' below lasts.
                System.IO.File.WriteAllText(pdalout & "\pipeline.json", xmlStr)

                objp.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                ' The pipeline path is quoted so that folders containing spaces reach PDAL as one
                ' argument.
                objp.StartInfo.Arguments = "pipeline " & Chr(34) & pdalout & "\pipeline.json" & Chr(34)

                objp.Start()
                ' Blocking until PDAL exits keeps the calls strictly in sequence, so the next
                ' file's pipeline.json is not written while this one is still being read; the exit
                ' code is not checked.
                objp.WaitForExit()
                GC.Collect()
                ' Removes the pipeline file once PDAL has finished with it.
                DeleteFile2(pdalout & "\pipeline.json")
            End If
        End If
        ' The process object is disposed whether or not pdal.exe was found.
        objp.Dispose()
        objp = Nothing

    End Sub
    ''' <summary>
    ''' Runs the estimate-rank pipeline template on one file with fixed parameter values, writing a
    ''' same-named file into argOutPth.
    ''' </summary>
    Private Sub FilterLAZRank2(ByVal argFile As String, ByVal argOutPth As String)
        Dim objp As New Process
        Dim lazTool As String
        Dim xmlStr As String
        Dim outfile As String
        Dim file As String, fileName As String, filePath As String

        Dim pdalout As String
        Application.DoEvents()

        pdalout = argOutPth
        CreateFolder(pdalout)

        lazTool = g_PDALPath + "\pdal.exe"
        If System.IO.File.Exists(lazTool) = True Then
            objp.StartInfo.FileName = lazTool

            file = argFile
            xmlStr = My.Resources.pdal_estimaterank_2
            Call GetFileName(file, fileName, filePath)

            outfile = pdalout + "\" + fileName.ToLower.Replace(".laz", ".laz")
            ' Deleting the old output first means the existence check below passes and the file is
            ' rebuilt on every run, unlike in FilterLAZGrid.
            Call DeleteFile2(outfile)

            If System.IO.File.Exists(outfile) = False Then
                xmlStr = xmlStr.Replace("<LAS>", txtFolder.Text & "\" & fileName)
                xmlStr = xmlStr.Replace("<OUT>", outfile)
                ' The whole numbers are turned into text implicitly. The decimals are written as
                ' fixed text with a dot separator.
                xmlStr = xmlStr.Replace("<HT>", 6)
                xmlStr = xmlStr.Replace("<HT2>", 40)
                xmlStr = xmlStr.Replace("<KNN>", 8)
                xmlStr = xmlStr.Replace("<THRESH1>", "0.01")
                xmlStr = xmlStr.Replace("<RADIUS>", 10)
                xmlStr = xmlStr.Replace("<RD1>", "0.004")
                xmlStr = xmlStr.Replace("\", "/")

                System.IO.File.WriteAllText(pdalout & "\pipeline.json", xmlStr)

                objp.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                objp.StartInfo.Arguments = "pipeline " & Chr(34) & pdalout & "\pipeline.json" & Chr(34)

                objp.Start()
                objp.WaitForExit()
                GC.Collect()
                DeleteFile2(pdalout & "\pipeline.json")
            End If
        End If
        objp.Dispose()
        objp = Nothing

    End Sub
    ''' <summary>
    ''' Runs the radial density pipeline template on one file with the fixed values 6 for RD1 and 10
    ''' for RADIUS, rebuilding any earlier output of the same name.
    ''' </summary>
    Private Sub FilterLAZRadialDensity(ByVal argFile As String, ByVal argOutPth As String)
        Dim objp As New Process
        Dim lazTool As String
        Dim xmlStr As String
        Dim outfile As String
        Dim file As String, fileName As String, filePath As String

        Dim pdalout As String
        Application.DoEvents()

        pdalout = argOutPth
        CreateFolder(pdalout)

        lazTool = g_PDALPath + "\pdal.exe"
        If System.IO.File.Exists(lazTool) = True Then
            objp.StartInfo.FileName = lazTool

            file = argFile
            xmlStr = My.Resources.pdal_radialdensity
            Call GetFileName(file, fileName, filePath)

            outfile = pdalout + "\" + fileName.ToLower.Replace(".laz", ".laz")
            Call DeleteFile2(outfile)

            If System.IO.File.Exists(outfile) = False Then
                xmlStr = xmlStr.Replace("<LAS>", txtFolder.Text & "\" & fileName)
                xmlStr = xmlStr.Replace("<OUT>", outfile)
                xmlStr = xmlStr.Replace("<RD1>", 6)
                ' The Double 10.0 is turned into text implicitly, which yields "10" with no
                ' decimal part, so the template receives the same text as if an integer had been
                ' passed.
                xmlStr = xmlStr.Replace("<RADIUS>", 10.0)
                xmlStr = xmlStr.Replace("\", "/")

                System.IO.File.WriteAllText(pdalout & "\pipeline.json", xmlStr)

                objp.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                objp.StartInfo.Arguments = "pipeline " & Chr(34) & pdalout & "\pipeline.json" & Chr(34)

                objp.Start()
                objp.WaitForExit()
                GC.Collect()
                DeleteFile2(pdalout & "\pipeline.json")
            End If
        End If
        objp.Dispose()
        objp = Nothing

    End Sub
    ''' <summary>
    ''' Runs the buildings pipeline template on one file, filling two heights, a neighbour count and
    ''' two thresholds with fixed whole numbers, and rebuilds any earlier output of the same name.
    ''' </summary>
    Private Sub FilterLAZCoplanar(ByVal argFile As String, ByVal argOutPth As String)
        Dim objp As New Process
        Dim lazTool As String
        Dim xmlStr As String
        Dim outfile As String
        Dim file As String, fileName As String, filePath As String

        Dim pdalout As String
        Application.DoEvents()

        pdalout = argOutPth
        CreateFolder(pdalout)

        lazTool = g_PDALPath + "\pdal.exe"
        If System.IO.File.Exists(lazTool) = True Then
            objp.StartInfo.FileName = lazTool

            file = argFile
            xmlStr = My.Resources.pdal_buildings
            Call GetFileName(file, fileName, filePath)

            outfile = pdalout + "\" + fileName.ToLower.Replace(".laz", ".laz")
            Call DeleteFile2(outfile)

            If System.IO.File.Exists(outfile) = False Then
                xmlStr = xmlStr.Replace("<LAS>", txtFolder.Text & "\" & fileName)
                xmlStr = xmlStr.Replace("<OUT>", outfile)
                xmlStr = xmlStr.Replace("<HT>", 6)
                xmlStr = xmlStr.Replace("<HT2>", 30)
                xmlStr = xmlStr.Replace("<KNN>", 10)
                xmlStr = xmlStr.Replace("<THRESH1>", 25)
                xmlStr = xmlStr.Replace("<THRESH2>", 6)
                xmlStr = xmlStr.Replace("\", "/")

                System.IO.File.WriteAllText(pdalout & "\pipeline.json", xmlStr)

                objp.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                objp.StartInfo.Arguments = "pipeline " & Chr(34) & pdalout & "\pipeline.json" & Chr(34)

                objp.Start()
                objp.WaitForExit()
                GC.Collect()
                DeleteFile2(pdalout & "\pipeline.json")
            End If
        End If
        objp.Dispose()
        objp = Nothing

    End Sub
    ''' <summary>
    ''' Runs the decimation template on one file; butGetFeatures_Click passes the value of
    ''' NumericUpDown3 as argStep, already turned into text.
    ''' </summary>
    Private Sub FilterLAZDecimate(ByVal argFile As String, ByVal argOutPth As String, ByVal argStep As String)
        Dim objp As New Process
        Dim lazTool As String
        Dim xmlStr As String
        Dim outfile As String
        Dim file As String, fileName As String, filePath As String

        Dim pdalout As String
        Application.DoEvents()

        pdalout = argOutPth
        CreateFolder(pdalout)

        lazTool = g_PDALPath + "\pdal.exe"
        If System.IO.File.Exists(lazTool) = True Then
            objp.StartInfo.FileName = lazTool

            file = argFile
            xmlStr = My.Resources.pdal_filter_decimate
            Call GetFileName(file, fileName, filePath)

            outfile = pdalout + "\" + fileName.ToLower.Replace(".laz", ".laz")
            Call DeleteFile2(outfile)

            If System.IO.File.Exists(outfile) = False Then
                xmlStr = xmlStr.Replace("<LAS>", txtFolder.Text & "\" & fileName)
                xmlStr = xmlStr.Replace("<OUT>", outfile)
                ' argStep is inserted as given, so its text must already be a number the template
                ' accepts.
                xmlStr = xmlStr.Replace("<STEP>", argStep)
                xmlStr = xmlStr.Replace("\", "/")

                System.IO.File.WriteAllText(pdalout & "\pipeline.json", xmlStr)

                objp.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                objp.StartInfo.Arguments = "pipeline " & Chr(34) & pdalout & "\pipeline.json" & Chr(34)

                objp.Start()
                objp.WaitForExit()
                GC.Collect()
                DeleteFile2(pdalout & "\pipeline.json")
            End If
        End If
        objp.Dispose()
        objp = Nothing

    End Sub
    ''' <summary>
    ''' Asks for a point capacity in millions, then runs the divide template on one file; because
    ''' the prompt sits inside this method, the dialog appears once for every checked file.
    ''' </summary>
    Private Sub FilterLAZDivide(ByVal argFile As String, ByVal argOutPth As String)
        Dim capacity As String = ""
        Dim objSetting As New frmSettingValue
        objSetting.Label1.Text = "Enter point capacity (million points)..."
        objSetting.TextBox1.Text = "25"
        objSetting.ShowDialog()
        ' Val reads the leading number and gives 0 for empty or non-numeric text; for example the
        ' default "25" gives 25 * 1000000 = 25000000, and "2.5" gives 2500000.
        capacity = (Val(objSetting.TextBox1.Text) * 1000000).ToString
        objSetting.Dispose()
        objSetting = Nothing

        Dim objp As New Process
        Dim lazTool As String
        Dim xmlStr As String
        Dim outfile As String
        Dim file As String, fileName As String, filePath As String

        Dim pdalout As String
        Application.DoEvents()

        pdalout = argOutPth
        CreateFolder(pdalout)

        lazTool = g_PDALPath + "\pdal.exe"
        If System.IO.File.Exists(lazTool) = True Then
            objp.StartInfo.FileName = lazTool

            file = argFile
            xmlStr = My.Resources.pdal_divide
            Call GetFileName(file, fileName, filePath)

            ' The output name is the lowercased base name with _# before the extension, e.g.
            ' Tile.LAZ becomes tile_#.laz; PDAL writers put a running number in place of # when a
            ' stage yields several outputs.
            outfile = pdalout + "\" + System.IO.Path.GetFileNameWithoutExtension(fileName).ToLower + "_#" + System.IO.Path.GetExtension(fileName).ToLower
            Call DeleteFile2(outfile)

            If System.IO.File.Exists(outfile) = False Then
                xmlStr = xmlStr.Replace("<LAS>", txtFolder.Text & "\" & fileName)
                xmlStr = xmlStr.Replace("<OUT>", outfile)
                xmlStr = xmlStr.Replace("<CAPACITY>", capacity)
                xmlStr = xmlStr.Replace("\", "/")

                System.IO.File.WriteAllText(pdalout & "\pipeline.json", xmlStr)

                objp.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                objp.StartInfo.Arguments = "pipeline " & Chr(34) & pdalout & "\pipeline.json" & Chr(34)

                objp.Start()
                objp.WaitForExit()
                GC.Collect()
                DeleteFile2(pdalout & "\pipeline.json")
            End If
        End If
        objp.Dispose()
        objp = Nothing

    End Sub
    ''' <summary>
    ''' Follows the same flow as FilterLAZDivide, but uses the chip template and a default of 1
    ''' million points, with outputs named like tile_chip_#.laz.
    ''' </summary>
    Private Sub FilterLAZChip(ByVal argFile As String, ByVal argOutPth As String)
        Dim capacity As String = ""
        Dim objSetting As New frmSettingValue
        objSetting.Label1.Text = "Enter point capacity (million points)..."
        objSetting.TextBox1.Text = "1"
        objSetting.ShowDialog()
        ' For example "1" becomes 1000000 and "0.5" becomes 500000.
        capacity = (Val(objSetting.TextBox1.Text) * 1000000).ToString
        objSetting.Dispose()
        objSetting = Nothing

        Dim objp As New Process
        Dim lazTool As String
        Dim xmlStr As String
        Dim outfile As String
        Dim file As String, fileName As String, filePath As String

        Dim pdalout As String
        Application.DoEvents()

        pdalout = argOutPth
        CreateFolder(pdalout)

        lazTool = g_PDALPath + "\pdal.exe"
        If System.IO.File.Exists(lazTool) = True Then
            objp.StartInfo.FileName = lazTool

            file = argFile
            xmlStr = My.Resources.pdal_filter_chip
            Call GetFileName(file, fileName, filePath)

            outfile = pdalout + "\" + System.IO.Path.GetFileNameWithoutExtension(fileName).ToLower + "_chip_#" + System.IO.Path.GetExtension(fileName).ToLower
            Call DeleteFile2(outfile)

            If System.IO.File.Exists(outfile) = False Then
                xmlStr = xmlStr.Replace("<LAS>", txtFolder.Text & "\" & fileName)
                xmlStr = xmlStr.Replace("<OUT>", outfile)
                xmlStr = xmlStr.Replace("<CAPACITY>", capacity)
                xmlStr = xmlStr.Replace("\", "/")

                System.IO.File.WriteAllText(pdalout & "\pipeline.json", xmlStr)

                objp.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                objp.StartInfo.Arguments = "pipeline " & Chr(34) & pdalout & "\pipeline.json" & Chr(34)

                objp.Start()
                objp.WaitForExit()
                GC.Collect()
                DeleteFile2(pdalout & "\pipeline.json")
            End If
        End If
        objp.Dispose()
        objp = Nothing

    End Sub
    ''' <summary>
    ''' Asks for a tile side length and runs the split template on one file, giving outputs named
    ''' like tile_split_#.laz.
    ''' </summary>
    Private Sub FilterLAZSplit(ByVal argFile As String, ByVal argOutPth As String)
        Dim capacity As String = ""
        Dim objSetting As New frmSettingValue
        objSetting.Label1.Text = "Enter side length in point cloud units..."
        objSetting.TextBox1.Text = "100"
        objSetting.ShowDialog()
        ' Unlike the two capacity prompts, the value is not scaled: "100" stays "100", in point
        ' cloud units.
        capacity = (Val(objSetting.TextBox1.Text)).ToString
        objSetting.Dispose()
        objSetting = Nothing

        Dim objp As New Process
        Dim lazTool As String
        Dim xmlStr As String
        Dim outfile As String
        Dim file As String, fileName As String, filePath As String

        Dim pdalout As String
        Application.DoEvents()

        pdalout = argOutPth
        CreateFolder(pdalout)

        lazTool = g_PDALPath + "\pdal.exe"
        If System.IO.File.Exists(lazTool) = True Then
            objp.StartInfo.FileName = lazTool

            file = argFile
            xmlStr = My.Resources.pdal_filter_split
            Call GetFileName(file, fileName, filePath)

            outfile = pdalout + "\" + System.IO.Path.GetFileNameWithoutExtension(fileName).ToLower + "_split_#" + System.IO.Path.GetExtension(fileName).ToLower
            Call DeleteFile2(outfile)

            If System.IO.File.Exists(outfile) = False Then
                xmlStr = xmlStr.Replace("<LAS>", txtFolder.Text & "\" & fileName)
                xmlStr = xmlStr.Replace("<OUT>", outfile)
                xmlStr = xmlStr.Replace("<LENGTH>", capacity)
                xmlStr = xmlStr.Replace("\", "/")

                System.IO.File.WriteAllText(pdalout & "\pipeline.json", xmlStr)

                objp.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                objp.StartInfo.Arguments = "pipeline " & Chr(34) & pdalout & "\pipeline.json" & Chr(34)

                objp.Start()
                objp.WaitForExit()
                GC.Collect()
                DeleteFile2(pdalout & "\pipeline.json")
            End If
        End If
        objp.Dispose()
        objp = Nothing

    End Sub
    ''' <summary>
    ''' Extracts the points of one classification value into a file named with a _class_ suffix,
    ''' e.g. tile.laz with class 2 gives tile_class_2.laz. An existing output is kept and not
    ''' rebuilt, and a new result with fewer than 10 points is removed.
    ''' </summary>
    Private Sub FilterLAZClass(ByVal argFile As String, ByVal argOutPth As String, ByVal argClass As String)
        Dim objp As New Process
        Dim lazTool As String
        Dim xmlStr As String
        Dim outfile As String
        Dim file As String, fileName As String, filePath As String

        Dim pdalout As String
        Application.DoEvents()

        pdalout = argOutPth
        CreateFolder(pdalout)

        lazTool = g_PDALPath + "\pdal.exe"
        If System.IO.File.Exists(lazTool) = True Then
            objp.StartInfo.FileName = lazTool

            file = argFile
            xmlStr = My.Resources.pdal_filter_ground
            Call GetFileName(file, fileName, filePath)

            ' The class number is part of the name, so the twelve calls from butGetFeatures_Click
            ' write twelve separate files.
            outfile = pdalout + "\" + System.IO.Path.GetFileNameWithoutExtension(fileName).ToLower & "_class_" & argClass & System.IO.Path.GetExtension(fileName).ToLower
            If System.IO.File.Exists(outfile) = False Then
                xmlStr = xmlStr.Replace("<LAS>", txtFolder.Text & "\" & fileName)
                xmlStr = xmlStr.Replace("<OUT>", outfile)
                xmlStr = xmlStr.Replace("<CLASS>", argClass)
                xmlStr = xmlStr.Replace("\", "/")

                System.IO.File.WriteAllText(pdalout & "\pipeline.json", xmlStr)

                objp.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                objp.StartInfo.Arguments = "pipeline " & Chr(34) & pdalout & "\pipeline.json" & Chr(34)

                objp.Start()
                objp.WaitForExit()
                GC.Collect()
                DeleteFile2(pdalout & "\pipeline.json")

                Dim pointCount As String
                ' The count is read back from the written file; Val turns empty or non-numeric
                ' text into 0, so an unreadable result counts as below 10.
                pointCount = GetNumberofPoints(outfile)
                If Val(pointCount) < 10 Then
                    ' Near-empty outputs are dropped, so looping over all classes leaves files
                    ' only for classes that hold at least 10 points.
                    DeleteFile2(outfile)
                End If
            End If
        End If
        objp.Dispose()
        objp = Nothing

    End Sub
    ''' <summary>
    ''' Rebuilds ListView1 from the .las and .laz files lying directly in txtFolder, with one row
    ''' per file. Each row holds the file name, LAS version, point count and the min and max corners
    ''' read from the header report.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If Not (System.IO.Directory.Exists(txtFolder.Text)) Then Exit Sub
        ListView1.Items.Clear()

        labRunning.Text = "Running..."
        labRunning.ForeColor = Color.Red

        Dim dirs() As String = System.IO.Directory.GetFiles(txtFolder.Text)
        For Each strfile As String In dirs
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            ' The extension test is case-insensitive, so upper-case .LAZ and .LAS files are listed
            ' too.
            If (strfile.ToLower.EndsWith(".las") Or strfile.ToLower.EndsWith(".laz")) Then
                Dim rpt As String = ReadLASHeader(strfile, False)

                Dim version As String = ""
                Dim count As String = ""
                Dim maxpt As String = "", minpt As String = "", pointType As String = ""
                ' Line feeds are removed so that lines are separated by carriage returns alone
                ' before the split.
                rpt = rpt.Replace(vbLf, "")
                Dim fline() As String = rpt.Split(vbCrLf)
                For Each strline As String In fline
                    ' Keys are lowercased and matched on the text before the first colon, and the
                    ' value is the text after it. Lines without a colon give a single element and
                    ' match no case.
                    Dim sresult() As String = strline.ToLower.Trim.Split(":")
                    Select Case sresult(0)
                        Case "version major.minor"
                            version = sresult(1).Trim
                        Case "number of point records"
                            count = sresult(1).Trim
                        Case "min x y z"
                            minpt = sresult(1).Trim
                        Case "max x y z"
                            maxpt = sresult(1).Trim
                    End Select
                Next
                Dim filename As String, filepath As String
                Call GetFileName(strfile, filename, filepath)
                ' The subitem order matters: butGetFeatures_Click reads SubItems(1) as the
                ' version.
                Dim item As ListViewItem = ListView1.Items.Add(filename)
                item.SubItems.Add(version)
                item.SubItems.Add(count)
                item.SubItems.Add(minpt)
                item.SubItems.Add(maxpt)
            End If
        Next

        Me.Cursor = System.Windows.Forms.Cursors.Default
        labRunning.Text = "Waiting..."
        labRunning.ForeColor = Color.Black

    End Sub
    ''' <summary>
    ''' Runs the operation of the checked radio button over every checked row. The two ground
    ''' options go to LAZtoGround and return early. Every other option is reached only when
    ''' las2las.exe exists under the startup path, even when the chosen operation then runs PDAL
    ''' instead.
    ''' </summary>
    Private Sub butGetFeatures_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butGetFeatures.Click
        If RadioButton3.Checked = True Then
            LAZtoGround(False)
            Exit Sub
        ElseIf RadioButton6.Checked = True Then
            LAZtoGround(True)
            Exit Sub
        End If

        butGetFeatures.Enabled = False
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Dim las2lasTool As String
        las2lasTool = System.Windows.Forms.Application.StartupPath + "\potree\las2las.exe"
        Try
            ' Any error while creating the output folder is swallowed here.
            System.IO.Directory.CreateDirectory(txtOut.Text)
        Catch ex As Exception

        End Try
        If System.IO.File.Exists(las2lasTool) = True Then
            Dim objp As New Process

            labRunning.Text = "Running..."
            labRunning.ForeColor = Color.Red
            Application.DoEvents()

            objp.StartInfo.FileName = las2lasTool

            Dim item As ListViewItem
            Dim i As Integer
            Dim strInfile As String
            Dim strOutFile As String
            Dim fileInfo As System.IO.FileInfo
            Dim fileExt As String
            For Each item In Me.ListView1.CheckedItems
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                ' Files reported as LAS version 1.4 are first passed to ProcessLAZ14 with the
                ' input folder, before the chosen operation runs on them.
                If item.SubItems(1).Text.ToLower = "1.4" Then
                    ProcessLAZ14(txtFolder.Text + "\" + item.Text, txtFolder.Text)
                End If
                strInfile = txtFolder.Text & "\" & item.Text
                strOutFile = txtOut.Text & "\" & item.Text
                fileInfo = New System.IO.FileInfo(strInfile)
                fileExt = fileInfo.Extension.ToLower()

                If RadioButton1.Checked = True Then
                    objp.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                    ' The texts of txtMin and txtMax are appended unchanged after -keep_xy, so
                    ' those boxes alone decide the clip values handed to las2las.
                    objp.StartInfo.Arguments = "-i " & Chr(34) & strInfile & Chr(34) & " -o " & Chr(34) & strOutFile & Chr(34) & " -keep_xy " & txtMin.Text + " " & txtMax.Text
                    objp.Start()
                    objp.WaitForExit()
                ElseIf RadioButton4.Checked = True Then
                    ' The class, grid and decimation options take their parameter from the
                    ' NumericUpDown controls, turned into text.
                    FilterLAZClass(strInfile, txtOut.Text, NumericUpDown1.Value.ToString)
                ElseIf RadioButton5.Checked = True Then
                    FilterLAZGrid(strInfile, txtOut.Text, NumericUpDown2.Value.ToString)
                ElseIf RadioButton8.Checked = True Then
                    FilterLAZDecimate(strInfile, txtOut.Text, NumericUpDown3.Value.ToString)
                ElseIf RadioButton9.Checked = True Then
                    FilterLAZDivide(strInfile, txtOut.Text)
                ElseIf RadioButton10.Checked = True Then
                    FilterLAZChip(strInfile, txtOut.Text)
                ElseIf RadioButton11.Checked = True Then
                    FilterLAZSplit(strInfile, txtOut.Text)
                ElseIf RadioButton12.Checked = True Then
                    FilterLAZCoplanar(strInfile, txtOut.Text)
                ElseIf RadioButton13.Checked = True Then
                    FilterLAZRank2(strInfile, txtOut.Text)
                ElseIf RadioButton7.Checked = True Then
                    ' Runs the class extraction for classes 1 to 12; the Integer i is turned into
                    ' the text parameter implicitly.
                    For i = 1 To 12
                        Call FilterLAZClass(strInfile, txtOut.Text, i)
                    Next
                Else
                    ' The remaining case cuts the file into horizontal slabs by height: the z
                    ' range from txtMin to txtMax is split into the requested number of equal
                    ' sections.
                    Dim sectCnt As String = ""
                    Dim objSetting As New frmSettingValue
                    objSetting.Label1.Text = "Enter number of sections to generate..."
                    objSetting.TextBox1.Text = "1"
                    objSetting.ShowDialog()
                    sectCnt = (Val(objSetting.TextBox1.Text)).ToString
                    objSetting.Dispose()
                    objSetting = Nothing

                    Dim yMax As Double = Val(txtMax.Text)
                    Dim yMin As Double = Val(txtMin.Text)
                    ' For example txtMin 100, txtMax 130 and 3 sections give yRng 10 and slabs
                    ' 100-110, 110-120 and 120-130.
                    Dim yRng As Double = (yMax - yMin) / CInt(sectCnt)

                    Dim dblMin As Double = yMin
                    Dim dblMax As Double
                    Dim line As Integer
                    For line = 0 To CInt(sectCnt) - 1
                        dblMax = dblMin + yRng

                        ' Bounds are zero-padded to four digits with one decimal and the point is
                        ' swapped for a dash, so 100 becomes 0100-0 and the file names sort by
                        ' height.
                        Dim Min As String = Format(dblMin, "0000.0")
                        Dim Max As String = Format(dblMax, "0000.0")
                        Min = Min.Replace(".", "-")
                        Max = Max.Replace(".", "-")
                        ' The extension in the output path is replaced, ignoring case, by the
                        ' bound suffix plus the extension, e.g. tile.laz becomes
                        ' tile_0100-0_0110-0.laz.
                        Dim pathOut As String = Replace(strOutFile, fileExt, "_" & Min & "_" & Max & fileExt, Compare:=CompareMethod.Text)

                        objp.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                        objp.StartInfo.Arguments = "-i " & Chr(34) & strInfile & Chr(34) & " -o " & Chr(34) & pathOut & Chr(34) & " -keep_z " & dblMin.ToString & " " & dblMax.ToString
                        objp.Start()
                        objp.WaitForExit()
                        ' Each slab starts where the previous one ended, so neighbouring slabs
                        ' share their boundary value.
                        dblMin = dblMax

                    Next


                End If

                GC.Collect()
                i = i + 1

                ' Keeps the form responsive between files.
                Application.DoEvents()
            Next

            objp.Dispose()
            objp = Nothing
        Else
            MsgBox("can't find exe")
        End If

        butGetFeatures.Enabled = True
        Me.Cursor = System.Windows.Forms.Cursors.Default
        labRunning.Text = "Waiting..."
        labRunning.ForeColor = Color.Black

    End Sub
    ''' <summary>
    ''' Each edit of the input folder moves the output folder to an out subfolder of it and creates
    ''' that folder, so txtOut follows txtFolder unless it is changed afterwards.
    ''' </summary>
    Private Sub txtFolder_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFolder.TextChanged
        txtOut.Text = txtFolder.Text & "\out"
        CreateFolder(txtOut.Text)
    End Sub
    ''' <summary>
    ''' Sets the input folder either from a project folder chosen in frmProjectFolders or, when that
    ''' dialog asks to browse, from a folder browser opened at the project root. The file list is
    ''' cleared so rows from the previous folder are not processed.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim objFolders As New frmProjectFolders
        objFolders.FillDirs(g_rootProjects & "\" & g_Project)
        objFolders.ShowDialog()
        If objFolders.Cancel = False Then
            If objFolders.Browse = True Then
                Dim objFolderDialog As New FolderBrowserDialog
                objFolderDialog.SelectedPath = g_rootProjects & "\" & g_Project
                If objFolderDialog.ShowDialog <> System.Windows.Forms.DialogResult.Cancel Then
                    txtFolder.Text = objFolderDialog.SelectedPath
                    ListView1.Items.Clear()
                End If

                objFolderDialog.Dispose()
                objFolderDialog = Nothing
            Else
                txtFolder.Text = objFolders.TextBox1.Text
                ListView1.Items.Clear()
            End If
        End If
        objFolders.Dispose()
        objFolders = Nothing

    End Sub
    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged

    End Sub
    ''' <summary>
    ''' The min and max boxes have no use for the ground option, so they are cleared and disabled
    ''' while it is checked.
    ''' </summary>
    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        If RadioButton3.Checked = True Then
            txtMin.Text = ""
            txtMax.Text = ""
            txtMin.Enabled = False
            txtMax.Enabled = False
        Else
            txtMin.Enabled = True
            txtMax.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Builds a raster next to the ground file by filling the DTM template with the input path, a
    ''' .tif output of the same name and the grid sizes. It then runs PDAL and waits for it to
    ''' finish.
    ''' </summary>
    Private Sub LAZtoDTM(ByVal argLAS As String, ByVal argXGrid As Double, ByVal argYGrid As Double)
        Dim strXML As String
        Dim strFileName As String, strFilePath As String
        strXML = My.Resources.pdal_dtm
        Dim p As New Process

        'get out file from las file
        Dim pdalOut As String = ""
        If argLAS.ToLower.EndsWith(".laz") = True Then
            ' Replace with text comparison matches the extension in any case, e.g. A.LAZ becomes
            ' A.tif.
            pdalOut = Replace(argLAS, ".laz", ".tif", Compare:=CompareMethod.Text)
        ElseIf argLAS.ToLower.EndsWith(".las") = True Then
            pdalOut = Replace(argLAS, ".las", ".tif", Compare:=CompareMethod.Text)
        End If

        Call GetFileName(argLAS, strFileName, strFilePath)
        Call DeleteFile2(strFilePath & "pipeline.json")
        Call DeleteFile2(pdalOut)

        strXML = strXML.Replace("<LAS>", argLAS)
        strXML = strXML.Replace("<OUT>", pdalOut)
        strXML = strXML.Replace("\", "/")
        ' Grid sizes are inserted after the slash conversion; the text of a Double holds no
        ' backslash, so this order leaves them unchanged.
        strXML = strXML.Replace("<XGRID>", argXGrid.ToString)
        strXML = strXML.Replace("<YGRID>", argYGrid.ToString)
        System.IO.File.WriteAllText(txtOut.Text & "\pipeline.json", strXML)
        p.StartInfo.FileName = g_PDALPath + "\pdal.exe"
        p.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        p.StartInfo.Arguments = "pipeline " & Chr(34) & strFilePath & "pipeline.json" & Chr(34)
        p.Start()
        p.WaitForExit()
        GC.Collect()
    End Sub
    ''' <summary>
    ''' Classifies ground in every checked file with one of two SMRF templates. Unless argSMRFOnly
    ''' is set, it then turns each result into a DTM raster through LAZtoDTM with a 1 by 1 grid.
    ''' </summary>
    Private Sub LAZtoGround(ByVal argSMRFOnly As Boolean)
        Dim p As New Process

        butGetFeatures.Enabled = False
        labRunning.Text = "Running..."
        labRunning.ForeColor = Color.Red

        Application.DoEvents()

        ' The output folder is emptied first, so results from earlier runs are lost.
        ClearFolder(txtOut.Text)

        Dim lazTool As String
        lazTool = g_PDALPath + "\pdal.exe"

        If System.IO.File.Exists(lazTool) = True Then
            p.StartInfo.FileName = lazTool

            Dim item As ListViewItem
            Dim strXML As String, strOutFileName As String
            For Each item In Me.ListView1.CheckedItems
                strXML = My.Resources.pdal_smrf

                ' argSMRFOnly picks the classify template instead of the default one.
                If argSMRFOnly Then strXML = My.Resources.pdal_smrf_classify
                If item.Text.ToLower.EndsWith(".laz") = True Then
                    ' Both LAS and LAZ inputs produce a lowercased _ground.laz file; Button2_Click
                    ' fills ListView1 with only these two extensions, so one of the branches sets
                    ' the name.
                    strOutFileName = txtOut.Text & "\" & item.Text.ToLower.Replace(".laz", "_ground.laz")
                ElseIf item.Text.ToLower.EndsWith(".las") = True Then
                    strOutFileName = txtOut.Text & "\" & item.Text.ToLower.Replace(".las", "_ground.laz")
                End If
                strXML = strXML.Replace("<LAS>", txtFolder.Text & "\" & item.Text)
                strXML = strXML.Replace("<OUT>", strOutFileName)
                strXML = strXML.Replace("\", "/")
                System.IO.File.WriteAllText(txtOut.Text & "\pipeline.json", strXML)
                p.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                p.StartInfo.Arguments = "pipeline " & Chr(34) & txtOut.Text & "\pipeline.json" & Chr(34)

                p.Start()
                p.WaitForExit()
                GC.Collect()

                'convert to DTM

                If argSMRFOnly = False Then
                    ' The ground file written above is the input for the raster, so this call must
                    ' follow WaitForExit.
                    LAZtoDTM(strOutFileName, 1, 1)
                End If
            Next

        End If
        p.Dispose()
        p = Nothing

        butGetFeatures.Enabled = True
        Me.Cursor = System.Windows.Forms.Cursors.Default
        labRunning.Text = "Waiting..."
        labRunning.ForeColor = Color.Black
    End Sub
    Public Sub New()
        InitializeComponent()

    End Sub
    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        ' Hands the current input folder to the main form's folder link handler.
        g_Form.LinkFolderClick(txtFolder.Text)
    End Sub

    Private Sub RadioButton4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton4.CheckedChanged

    End Sub
    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

End Class
