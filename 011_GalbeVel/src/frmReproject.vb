' Reprojects point clouds (LAS/LAZ) or GeoTIFF rasters between the two coordinate systems picked
' in the combo boxes by running external command-line tools, each hidden and awaited on the UI
' thread. Button2 fills ListView1 from the source folder, reading LAS headers for version, count
' and extents. The run button then handles each checked entry in one of two ways. For point clouds
' it may rescale and shift Z with las2las, then hand the newest derived file to RunReproject2,
' which runs a PDAL pipeline to text and converts that text back to "<name>_reprj.laz". For
' rasters it goes to WarpTif, which calls gdalwarp. txtOut always follows txtFolder as its
' "reproject" subfolder.
Imports System.IO
Imports DotSpatial.Projections
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging
Imports Microsoft.Win32
Imports SCS = DotSpatial.Topology
Public Class frmReproject

    ''' <summary>
    ''' Reprojects through a text file without PDAL. las2las dumps the points to "&lt;name&gt;.txt",
    ''' each X/Y pair is sent from the input projection to NAD83 and on to the output projection,
    ''' and las2las packs the result back into "&lt;name&gt;_reprj.laz". The run button does not
    ''' call it. The body runs only when pdal.exe exists under g_PDALPath, even though pdal itself
    ''' is not launched here.
    ''' </summary>
    Friend Sub RunReproject(argFile As String, argOutPth As String, argProjIn As String, argProjOut As String)
        Dim strFileFilter As String = "X,Y,Z,Red,Green,Blue"
        Dim strFileFilterNoColor As String = "X,Y,Z"

        Dim p_LasTo2D As Process = New Process()
        Application.DoEvents()
        Dim strShapePath As String = argOutPth
        ' The output folder must exist before las2las writes its text dump into it.
        CreateFolder(strShapePath)

        Dim strCmd As String = g_PDALPath & "\pdal.exe"
        If IO.File.Exists(strCmd) Then
            Dim strFName As String
            Dim strPath As String
            GetFileName(argFile, strFName, strPath)

            Dim strInfile2 As String = ""
            ' The whole name is lowercased before the extension is swapped, so "Tile.LAS" gives
            ' "tile.txt". Replace changes every occurrence, not just the ending.
            If strFName.ToLower.EndsWith(".las") Then
                strInfile2 = strFName.ToLower.Replace(".las", ".txt")
            Else
                strInfile2 = strFName.ToLower.Replace(".laz", ".txt")
            End If

            ' The text layout xyztaRGBi gives nine space-separated fields per line, which the loop
            ' reads back as vals(0) to vals(8). The same code is used when converting back.
            Dim strParam As String = "-i """ & argFile & """ -oparse xyztaRGBi -o """ & argOutPth & "\" & strInfile2 & """"
            p_LasTo2D.StartInfo.Arguments = strParam
            p_LasTo2D.StartInfo.FileName = Application.StartupPath & "\potree\las2las.exe"
            p_LasTo2D.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            p_LasTo2D.Start()
            p_LasTo2D.WaitForExit()

            Dim bIsmax As Boolean = False
            If Not bIsmax Then
                ' Removes any earlier intermediate so the writer starts from an empty file.
                DeleteFile2(argOutPth & "\" & "xyzta_1.txt")
                Dim reader = File.ReadLines(argOutPth & "\" & strInfile2)
                Dim writer As TextWriter = New StreamWriter(argOutPth & "\" & "xyzta_1.txt")
                For Each line In reader
                    ' Splitting on a single space means each line must have at least nine fields.
                    ' Only fields 0 to 2 are parsed, and 3 to 8 are copied through as text.
                    Dim vals() As String = line.Split(" ")
                    ' Val always reads "." as the decimal point whatever the culture, and gives 0
                    ' for non-numeric text.
                    Dim dX As Double = Val(vals(0))
                    Dim dY As Double = Val(vals(1))
                    ' NAD83 is the pivot: input projection to NAD83, then NAD83 to the output
                    ' projection. Z is never transformed.
                    Dim pntProj As PNT2D = PROJ4toNAD83(dX, dY, argProjIn)
                    pntProj = NAD83toPROJ4(pntProj.X, pntProj.Y, argProjOut)
                    ' Invariant culture keeps "." as the decimal separator so las2las can parse
                    ' the line again.
                    Dim sVal As String = pntProj.X.ToString(System.Globalization.CultureInfo.InvariantCulture) & " " & pntProj.Y.ToString(System.Globalization.CultureInfo.InvariantCulture) & " " & Val(vals(2)).ToString(System.Globalization.CultureInfo.InvariantCulture) & " " & vals(3) & " " & vals(4) & " " & vals(5) & " " & vals(6) & " " & vals(7) & " " & vals(8)
                    writer.WriteLine(sVal)
                Next
                p_LasTo2D.Close()
                p_LasTo2D.Dispose()
                p_LasTo2D = Nothing
                writer.Close()
                writer.Dispose()
                writer = Nothing
            End If
            Dim p_txt2las As Process = New Process()
            Dim strOutfile As String = ""

            ' The output is always compressed, e.g. "tile.las" or "tile.laz" becomes
            ' "tile_reprj.laz".
            If argFile.ToLower.EndsWith(".las") Then
                strOutfile = strFName.ToLower.Replace(".las", "_reprj.laz")
            Else
                strOutfile = strFName.ToLower.Replace(".laz", "_reprj.laz")
            End If

            ' Reads the rewritten file with the same xyztaRGBi layout it was dumped with, so the
            ' field order must not change between the two calls.
            Dim strParam2 As String = "-i """ & argOutPth & "\" & "xyzta_1.txt"" -iparse xyztaRGBi -o """ & argOutPth & "\" & strOutfile & """"
            p_txt2las.StartInfo.Arguments = strParam2
            p_txt2las.StartInfo.FileName = Application.StartupPath & "\potree\las2las.exe"
            p_txt2las.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            p_txt2las.Start()
            p_txt2las.WaitForExit()
            p_txt2las.Dispose()
            p_txt2las = Nothing
            GC.Collect()
        End If
        p_LasTo2D = Nothing
    End Sub
    ''' <summary>
    ''' PDAL-based variant using the pdal_reproject_txt template with a fixed column layout. The run
    ''' button calls only RunReproject2. The pipeline input is built from txtFolder plus the file
    ''' name, so only the name part of argFile is used.
    ''' </summary>
    Friend Sub RunReproject3(argFile As String, argOutPth As String, argProjIn As String, argProjOut As String)
        Dim p_pipelineReproject As Process = New Process()
        Application.DoEvents()
        Dim strShapePath As String = argOutPth
        CreateFolder(strShapePath)

        Dim strCmd As String = g_PDALPath & "\pdal.exe"
        If IO.File.Exists(strCmd) Then
            Dim strFName As String
            Dim strPath As String
            GetFileName(argFile, strFName, strPath)

            Dim strJsonContents As String = My.Resources.pdal_reproject_txt
            Dim strLASExt As String
            If strFName.ToLower.EndsWith(".las") Then
                strLASExt = ".las"
            Else
                strLASExt = ".laz"
            End If
            Dim strAdd As String = "_reprj.txt"

            'real input
            Dim strTxtFile As String = strShapePath & "\" & strFName.ToLower.Replace(strLASExt, strAdd)
            ' When "<name>_reprj.txt" already exists in the output folder, both the pipeline and
            ' the las2las conversion are skipped, so a leftover text file from an earlier run
            ' means no new LAZ is written.
            If (Not IO.File.Exists(strTxtFile)) Then
                ' The placeholders are plain text substitutions, so the template must contain
                ' these exact tokens.
                strJsonContents = strJsonContents.Replace("<LAS>", Me.txtFolder.Text & "\" & strFName)
                strJsonContents = strJsonContents.Replace("<OUT>", strTxtFile)
                strJsonContents = strJsonContents.Replace("<PROJIN>", argProjIn)
                strJsonContents = strJsonContents.Replace("<PROJOUT>", argProjOut)
                ' The integer 1 is implicitly converted to "1" for the Z scale.
                strJsonContents = strJsonContents.Replace("<ZSCALE>", 1)
                ' Every backslash in the whole JSON becomes "/", so Windows paths are not read as
                ' JSON escape sequences. Any backslash inside the projection strings is changed
                ' too.
                strJsonContents = strJsonContents.Replace("\", "/")
                ' pipeline.json has a fixed name in the output folder and is deleted after pdal
                ' exits, so only one run per output folder can use it at a time.
                System.IO.File.WriteAllText(strShapePath & "\pipeline.json", strJsonContents)

                p_pipelineReproject.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                p_pipelineReproject.StartInfo.Arguments = "pipeline """ & strShapePath & "\pipeline.json" & """"
                p_pipelineReproject.StartInfo.FileName = strCmd
                p_pipelineReproject.Start()
                p_pipelineReproject.WaitForExit()
                GC.Collect()
                DeleteFile2(strShapePath & "\pipeline.json")

                'convert from txt back
                Dim strOutfile As String = ""
                If argFile.ToLower.EndsWith(".las") Then
                    strOutfile = strFName.ToLower.Replace(".las", "_reprj.laz")
                Else
                    strOutfile = strFName.ToLower.Replace(".laz", "_reprj.laz")
                End If

                ' las2las parses the pipeline's text with xyztaRGBi, so the template must write
                ' its columns in that order.
                Dim strParam2() As String = {"-i """, strTxtFile, """ -iparse xyztaRGBi -o """, argOutPth, "\", strOutfile, """"}
                Dim strParam As String = String.Concat(strParam2)
                ' The same Process object is reused: it has exited, so new StartInfo values take
                ' effect on the second Start.
                p_pipelineReproject.StartInfo.Arguments = strParam
                p_pipelineReproject.StartInfo.FileName = Application.StartupPath & "\potree\las2las.exe"
                p_pipelineReproject.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                p_pipelineReproject.Start()
                p_pipelineReproject.WaitForExit()
                p_pipelineReproject.Dispose()
                p_pipelineReproject = Nothing
            End If
        End If
        p_pipelineReproject = Nothing
    End Sub
    ''' <summary>
    ''' Variant used by the run button. It fills the pdal_reproject_txt2 template, whose &lt;XYZ&gt;
    ''' column list comes from txtLasFeatures.Tag, and it converts the text back using
    ''' txtLasFeatures.Text as the las2las -iparse layout. Both values are set together by
    ''' linkFeatures_LinkClicked and must describe the same columns in the same order.
    ''' </summary>
    Friend Sub RunReproject2(argFile As String, argOutPth As String, argProjIn As String, argProjOut As String)
        Dim p_pipelineReproject As Process = New Process()
        Application.DoEvents()
        Dim strShapePath As String = argOutPth
        CreateFolder(strShapePath)

        Dim strCmd As String = g_PDALPath & "\pdal.exe"
        If IO.File.Exists(strCmd) Then
            Dim strFName As String
            Dim strPath As String
            GetFileName(argFile, strFName, strPath)

            Dim strJsonContents As String = My.Resources.pdal_reproject_txt2
            Dim strLASExt As String
            If strFName.ToLower.EndsWith(".las") Then
                strLASExt = ".las"
            Else
                strLASExt = ".laz"
            End If
            Dim strAdd As String = "_reprj.txt"

            'real input
            Dim strTxtFile As String = strShapePath & "\" & strFName.ToLower.Replace(strLASExt, strAdd)
            ' As in RunReproject3, an existing "<name>_reprj.txt" suppresses both the pipeline and
            ' the LAZ conversion for this file.
            If (Not IO.File.Exists(strTxtFile)) Then
                strJsonContents = strJsonContents.Replace("<LAS>", Me.txtFolder.Text & "\" & strFName)
                strJsonContents = strJsonContents.Replace("<OUT>", strTxtFile)
                strJsonContents = strJsonContents.Replace("<PROJIN>", argProjIn)
                strJsonContents = strJsonContents.Replace("<PROJOUT>", argProjOut)
                ' txtLasFeatures.Tag must already hold the PDAL column list chosen through
                ' linkFeatures; ToString is called on it directly.
                strJsonContents = strJsonContents.Replace("<XYZ>", Me.txtLasFeatures.Tag.ToString)
                strJsonContents = strJsonContents.Replace("<ZSCALE>", 1)
                ' Paths become forward-slashed so they stay valid inside the JSON string values.
                strJsonContents = strJsonContents.Replace("\", "/")
                System.IO.File.WriteAllText(strShapePath & "\pipeline.json", strJsonContents)

                p_pipelineReproject.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                p_pipelineReproject.StartInfo.Arguments = "pipeline """ & strShapePath & "\pipeline.json" & """"
                p_pipelineReproject.StartInfo.FileName = strCmd
                p_pipelineReproject.Start()
                p_pipelineReproject.WaitForExit()
                GC.Collect()
                DeleteFile2(strShapePath & "\pipeline.json")

                Dim strOutfile As String = ""
                If argFile.ToLower.EndsWith(".las") Then
                    strOutfile = strFName.ToLower.Replace(".las", "_reprj.laz")
                Else
                    strOutfile = strFName.ToLower.Replace(".laz", "_reprj.laz")
                End If

                ' The typed las2las parse string is inserted verbatim, so it must match the column
                ' order of the pipeline's text output.
                Dim strParam2() As String = {"-i """, strTxtFile, """ -iparse ", Me.txtLasFeatures.Text, " -o """, argOutPth, "\", strOutfile, """"}
                Dim strParam As String = String.Concat(strParam2)
                p_pipelineReproject.StartInfo.Arguments = strParam
                p_pipelineReproject.StartInfo.FileName = Application.StartupPath & "\potree\las2las.exe"
                p_pipelineReproject.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                p_pipelineReproject.Start()
                p_pipelineReproject.WaitForExit()
                p_pipelineReproject.Dispose()
                p_pipelineReproject = Nothing
            End If
        End If
        p_pipelineReproject = Nothing
    End Sub
    ''' <summary>
    ''' Runs the chosen job for every checked list entry. Both projection combos must have text, and
    ''' the output folder is cleared before either the raster or the point-cloud branch starts.
    ''' </summary>
    Private Sub butGetFeatures_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butGetFeatures.Click
        Me.butGetFeatures.Enabled = False

        ' Early exits turn the button back on because it was disabled at entry.
        If Me.cboProj4.Text = "" Then
            Me.butGetFeatures.Enabled = True
            Exit Sub
        End If
        If Me.cboProj4Out.Text = "" Then
            Me.butGetFeatures.Enabled = True
            Exit Sub
        End If

        ' Clears txtOut before the branch split, so results from any earlier run in that folder
        ' are removed first.
        modFeaturestoPointCloud.ClearFolder(Me.txtOut.Text)
        ' WarpTif turns the button and cursor back on itself, so this branch returns at once.
        If Me.radTif.Checked Then
            Call WarpTif()
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        Me.labRunning.Text = "Running..."
        Me.labRunning.ForeColor = Color.Red
        Dim strCodeIn As String = ""
        Dim strCodeOut As String = ""
        ' A combo entry is "label | projection". The part after the first "|" is used, and it is
        ' not trimmed, so "Geographic(4326) | <value>" gives " <value>". An entry without "|",
        ' such as the first fixed item, is used whole.
        Dim strTemp1() As String = Me.cboProj4.Text.Split("|")
        If strTemp1.Length = 1 Then
            strCodeIn = strTemp1(0)
        Else
            strCodeIn = strTemp1(1)
        End If
        Dim strTemp() As String = Me.cboProj4Out.Text.Split("|")
        If strTemp.Length = 1 Then
            strCodeOut = strTemp(0)
        Else
            strCodeOut = strTemp(1)
        End If

        For Each SubItem As ListViewItem In Me.ListView1.CheckedItems
            ' Sub-item 1 holds the LAS version filled in by Button2_Click. Version 1.4 files are
            ' passed to ProcessLAZ14 before any other step.
            If SubItem.SubItems(1).Text.ToLower = "1.4" Then
                Call ProcessLAZ14(Me.txtFolder.Text & "\" & SubItem.Text, Me.txtFolder.Text)
            End If
            ' The comparison is on the text, so "1.0" in any scale box still counts as scaling and
            ' triggers the scale step.
            If Me.txtScaleX.Text <> "1" Or Me.txtScaleY.Text <> "1" Or Me.txtScaleZ.Text <> "1" Then
                ' Removes derived copies from earlier runs (for "tile.las", tile_1.laz to
                ' tile_5.laz). The steps below expect the scaled file at _1 and the shifted file
                ' at _1_1 (las2las adds _1 to the scaled file's name), so this keeps them from
                ' picking up a stale scaled file.
                For i As Integer = 1 To 5
                    If SubItem.Text.ToLower.EndsWith(".las") Then
                        Call DeleteFile2(Me.txtFolder.Text & "\" & Replace(SubItem.Text, ".las", "_" & i.ToString & ".laz", Compare:=CompareMethod.Text))
                    Else
                        Call DeleteFile2(Me.txtFolder.Text & "\" & Replace(SubItem.Text, ".laz", "_" & i.ToString & ".laz", Compare:=CompareMethod.Text))
                    End If

                Next
                Call ScaleLAS(Me.txtFolder.Text & "\" & SubItem.Text)
                ' A blank or non-numeric Z shift reads as 0, meaning no translation step.
                If Val(Me.txtTranslateZ.Text) = 0 Then
                    ' When CheckBox1 is checked, reprojection is skipped and only the scaled (and
                    ' possibly shifted) copies are left in the source folder.
                    If Not Me.CheckBox1.Checked Then
                        If SubItem.Text.ToLower.EndsWith(".las") Then
                            ' After scaling, the newest file is the las2las output "<name>_1.laz".
                            ' For example, "tile.las" leads to "tile_1.laz".
                            Call RunReproject2(Me.txtFolder.Text & "\" & Replace(SubItem.Text, ".las", "_1.laz", Compare:=CompareMethod.Text), Me.txtOut.Text, strCodeIn, strCodeOut)
                        Else
                            Call RunReproject2(Me.txtFolder.Text & "\" & Replace(SubItem.Text, ".laz", "_1.laz", Compare:=CompareMethod.Text), Me.txtOut.Text, strCodeIn, strCodeOut)
                        End If
                    End If
                Else
                    If SubItem.Text.ToLower.EndsWith(".las") Then
                        ' Shifting the scaled file makes las2las write "<name>_1_1.laz", which is
                        ' then reprojected.
                        Call TranslateLAS(Me.txtFolder.Text & "\" & Replace(SubItem.Text, ".las", "_1.laz", Compare:=CompareMethod.Text))
                    Else
                        Call TranslateLAS(Me.txtFolder.Text & "\" & Replace(SubItem.Text, ".laz", "_1.laz", Compare:=CompareMethod.Text))
                    End If
                    If Not Me.CheckBox1.Checked Then
                        If SubItem.Text.ToLower.EndsWith(".las") Then
                            Call RunReproject2(Me.txtFolder.Text & "\" & Replace(SubItem.Text, ".las", "_1_1.laz", Compare:=CompareMethod.Text), Me.txtOut.Text, strCodeIn, strCodeOut)
                        Else
                            Call RunReproject2(Me.txtFolder.Text & "\" & Replace(SubItem.Text, ".laz", "_1_1.laz", Compare:=CompareMethod.Text), Me.txtOut.Text, strCodeIn, strCodeOut)
                        End If
                    End If
                End If
            Else
                If Val(Me.txtTranslateZ.Text) = 0 Then
                    If Not Me.CheckBox1.Checked Then
                        ' With no scaling and no shift, the original file is reprojected directly.
                        Call RunReproject2(Me.txtFolder.Text & "\" & SubItem.Text, Me.txtOut.Text, strCodeIn, strCodeOut)
                    End If

                Else
                    ' Without scaling, the shift is applied to the original, and its output
                    ' "<name>_1.laz" is reprojected.
                    Call TranslateLAS(Me.txtFolder.Text & "\" & SubItem.Text)
                    If Not Me.CheckBox1.Checked Then
                        If SubItem.Text.ToLower.EndsWith(".las") Then
                            Call RunReproject2(Me.txtFolder.Text & "\" & Replace(SubItem.Text, ".las", "_1.laz", Compare:=CompareMethod.Text), Me.txtOut.Text, strCodeIn, strCodeOut)
                        Else
                            Call RunReproject2(Me.txtFolder.Text & "\" & Replace(SubItem.Text, ".laz", "_1.laz", Compare:=CompareMethod.Text), Me.txtOut.Text, strCodeIn, strCodeOut)
                        End If
                    End If

                End If

            End If
        Next
        ' The UI is restored only after every checked item has been processed.
        Me.butGetFeatures.Enabled = True
        Me.Cursor = Cursors.Default
        Me.labRunning.Text = "Waiting..."
        Me.labRunning.ForeColor = Color.Black
    End Sub
    ''' <summary>
    ''' Warps each checked GeoTIFF with gdalwarp from the input projection to the output one,
    ''' writing "&lt;name&gt;_clip_projected.tif" into txtOut. When the output label carries a code
    ''' in parentheses before "|", that code is passed as EPSG:&lt;code&gt; instead of the
    ''' projection string.
    ''' </summary>
    Private Sub WarpTif()
        Me.Cursor = Cursors.WaitCursor
        Me.labRunning.Text = "Running..."
        Me.labRunning.ForeColor = Color.Red
        Dim strCodeIn As String = ""
        Dim strCodeOut As String = ""
        Dim strResult() As String
        Dim strTemp() As String = Me.cboProj4.Text.Split("|")
        ' Same "label | projection" split as in the run button, without trimming.
        If strTemp.Length = 1 Then
            strCodeIn = strTemp(0)
        Else
            strCodeIn = strTemp(1)
        End If
        Dim strTemp1() As String = Me.cboProj4Out.Text.Split("|")
        Dim strEPSG As String = ""
        If strTemp1.Length = 1 Then
            strCodeOut = strTemp1(0)
        Else
            strCodeOut = strTemp1(1)
            ' The code is the text between the first "(" and the next ")" in the label, so "Web
            ' Mercator(3857) | ..." gives "3857". A label without parentheses leaves strEPSG
            ' empty.
            Dim strTempEPSG() As String = strTemp1(0).Split("(")
            If strTempEPSG.Length > 1 Then
                strResult = strTempEPSG(1).Split(")")
                strEPSG = strResult(0)
            End If

        End If
        Dim p_warp As System.Diagnostics.Process = New Process()
        For Each item As ListViewItem In Me.ListView1.CheckedItems
            Dim strInName As String = Me.txtFolder.Text & "\" & item.Text
            Dim strOutName As String = Me.txtOut.Text & "\" & item.Text
            ' Replace is case-sensitive, so an uppercase ".TIF" keeps its original name in the
            ' output folder.
            strOutName = strOutName.Replace(".tif", "_clip_projected.tif")
            p_warp.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            p_warp.StartInfo.FileName = g_PDALPath & "\gdalwarp.exe"
            If strEPSG <> "" Then
                ' -dstnodata 0 marks cells outside the warped source with value 0.
                p_warp.StartInfo.Arguments = """" & strInName & """ -dstnodata 0 -s_srs """ & strCodeIn & """ -t_srs EPSG:" & strEPSG & " """ & strOutName & """"
            Else
                p_warp.StartInfo.Arguments = """" & strInName & """ -dstnodata 0 -s_srs """ & strCodeIn & """ -t_srs """ & strCodeOut & """ """ & strOutName & """"
            End If

            ' One Process object serves every file. Each run is awaited before the next file's
            ' arguments are set.
            p_warp.Start()
            p_warp.WaitForExit()
        Next
        p_warp.Dispose()
        p_warp = Nothing
        Me.butGetFeatures.Enabled = True
        Me.Cursor = Cursors.Default
        Me.labRunning.Text = "Waiting..."
        Me.labRunning.ForeColor = Color.Black
    End Sub
    ''' <summary>
    ''' Shifts Z by the typed amount with las2las. No -o is given, so las2las picks the output name,
    ''' the input name plus "_1" (for a scaled "tile_1.laz", "tile_1_1.laz").
    ''' </summary>
    Private Sub TranslateLAS(ByVal argLASFile As String)
        g_Form.Cursor = Cursors.WaitCursor
        Dim p_translate As Process = New Process()
        ' X and Y are shifted by 0. The Z text box value is inserted verbatim as the third offset.
        Dim strP() As String = {"-i """, argLASFile, """ -translate_xyz 0 0 ", Me.txtTranslateZ.Text, " -olaz"}
        Dim strParam As String = String.Concat(strP)
        p_translate.StartInfo.Arguments = strParam
        p_translate.StartInfo.FileName = Application.StartupPath & "\potree\las2las.exe"
        p_translate.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        p_translate.Start()
        p_translate.WaitForExit()
        p_translate.Dispose()
        g_Form.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Rescales the coordinates with las2las using the three scale boxes as typed and writes a
    ''' compressed file. Because no -o is given, las2las chooses the output name, which the run
    ''' button depends on.
    ''' </summary>
    Private Sub ScaleLAS(ByVal argLASFile As String)
        g_Form.Cursor = Cursors.WaitCursor
        Dim p_scale As Process = New Process()
        Dim strP() As String = {"-i """, argLASFile, """ -scale_x ", Me.txtScaleX.Text, " -scale_y ", Me.txtScaleY.Text, " -scale_z ", Me.txtScaleZ.Text, " -olaz"}
        Dim strParam As String = String.Concat(strP)
        p_scale.StartInfo.Arguments = strParam
        p_scale.StartInfo.FileName = Application.StartupPath & "\potree\las2las.exe"
        p_scale.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        p_scale.Start()
        p_scale.WaitForExit()
        p_scale.Dispose()
        g_Form.Cursor = Cursors.Default
    End Sub

    Private Sub txtFolder_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFolder.TextChanged
        ' txtOut is overwritten on every change of txtFolder, so a hand-edited output path lasts
        ' only until the source folder changes.
        Me.txtOut.Text = Me.txtFolder.Text & "\reproject"
        CreateFolder(Me.txtOut.Text)
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        g_Form.LinkFolderClick(Me.txtFolder.Text)
    End Sub

    ''' <summary>
    ''' Picks the source folder either from the project's subfolders in frmProjectFolders or, if
    ''' that dialog asks to browse, from a folder browser rooted at the project. Setting txtFolder
    ''' also resets txtOut through txtFolder_TextChanged. The file list is cleared so it must be
    ''' read again with Button2.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim p_dialog As frmProjectFolders = New frmProjectFolders()
        p_dialog.FillDirs(g_rootProjects & "\" & g_Project)

        p_dialog.ShowDialog()
        If p_dialog.Cancel = False Then
            If p_dialog.Browse = True Then
                Dim p_folderBrowserDialog As FolderBrowserDialog

                p_folderBrowserDialog = New FolderBrowserDialog()
                p_folderBrowserDialog.SelectedPath = g_rootProjects & "\" & g_Project
                ' A cancelled folder browser leaves the folder and list unchanged.
                If Not p_folderBrowserDialog.ShowDialog = Windows.Forms.DialogResult.Cancel Then
                    Me.txtFolder.Text = p_folderBrowserDialog.SelectedPath
                    Me.ListView1.Items.Clear()
                End If
                p_folderBrowserDialog.Dispose()
                p_folderBrowserDialog = Nothing
            Else
                Me.txtFolder.Text = p_dialog.TextBox1.Text
                Me.ListView1.Items.Clear()
            End If
        End If
        p_dialog.Dispose()
        p_dialog = Nothing
    End Sub

    ''' <summary>
    ''' Rebuilds the output list each time it opens: three fixed entries, then every non-blank line
    ''' of proj4_defaults.txt except copies of the two fixed projections, compared
    ''' case-insensitively.
    ''' </summary>
    Private Sub cboProj4out_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboProj4Out.DropDown
        Dim strFile As String = g_rootData & "\common\preferences\proj4_defaults.txt"

        Me.cboProj4Out.Items.Clear()
        Me.cboProj4Out.Items.Add("Set projection only if needed... does not reproject")
        Me.cboProj4Out.Items.Add("Geographic(4326) | " & g_4326)
        Me.cboProj4Out.Items.Add("Web Mercator(3857) | " & g_3857)
        If IO.File.Exists(strFile) Then
            Dim strLines() As String = IO.File.ReadAllLines(strFile)
            For Each strL As String In strLines
                If Not strL.Trim = "" Then
                    Dim strValue As String = strL.ToLower
                    ' The empty branch, like the Continue below, keeps a duplicate of the fixed
                    ' Geographic entry from being added.
                    If strValue = ("Geographic(4326) | " & g_4326).ToLower Then
                    ElseIf strValue = ("Web Mercator(3857) | " & g_3857).ToLower Then
                        Continue For
                    Else
                        Me.cboProj4Out.Items.Add(strL)
                    End If
                End If
            Next
        End If
        ' Each opening resets the choice to the first entry, so the selection must be made again
        ' after every drop-down.
        Me.cboProj4Out.SelectedIndex = 0

    End Sub
    ''' <summary>
    ''' Same list building as for the output combo, for the input projection.
    ''' </summary>
    Private Sub cboProj4_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboProj4.DropDown
        Dim strFile As String = g_rootData & "\common\preferences\proj4_defaults.txt"

        Me.cboProj4.Items.Clear()
        Me.cboProj4.Items.Add("Set projection only if needed... does not reproject")
        Me.cboProj4.Items.Add("Geographic(4326) | " & g_4326)
        Me.cboProj4.Items.Add("Web Mercator(3857) | " & g_3857)
        If IO.File.Exists(strFile) Then
            Dim strLines() As String = IO.File.ReadAllLines(strFile)
            For Each strL As String In strLines
                If Not strL.Trim = "" Then
                    Dim strValue As String = strL.ToLower
                    If strValue = ("Geographic(4326) | " & g_4326).ToLower Then
                    ElseIf strValue = ("Web Mercator(3857) | " & g_3857).ToLower Then
                        Continue For
                    Else
                        Me.cboProj4.Items.Add(strL)
                    End If
                End If
            Next
        End If
        Me.cboProj4.SelectedIndex = 0

    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If Not IO.Directory.Exists(Me.txtFolder.Text) Then
            Exit Sub
        End If
        Me.ListView1.Items.Clear()
        Me.labRunning.Text = "Running..."
        Me.labRunning.ForeColor = Color.Red
        ' Only files directly in the folder are listed; subfolders are not searched.
        Dim strFileNames() As String = IO.Directory.GetFiles(Me.txtFolder.Text)
        If Me.radLAZ.Checked Then
            For Each strFile As String In strFileNames
                Me.Cursor = Cursors.WaitCursor
                If strFile.ToLower.EndsWith(".las") Or strFile.ToLower.EndsWith(".laz") Then
                    ' The header text is expected as CR/LF-separated "key: value" lines. Line
                    ' feeds are removed and the text is split on carriage returns.
                    Dim strValues As String = ReadLASHeader(strFile, Me.CheckBox2.Checked)
                    Dim strCheckValues As String = strValues
                    Dim strVersion As String = ""
                    Dim strCount As String = ""
                    Dim strMin As String = ""
                    Dim strMax As String = ""
                    strValues = strValues.Replace(vbLf, "")
                    Dim astrValues() As String = strValues.Split(vbCr)
                    For Each str As String In astrValues
                        ' Keys are matched in lower case, and only the text between the first and
                        ' second colon is kept as the value.
                        Dim astrParts() As String = str.ToLower.Trim.Split(":")
                        Select Case astrParts(0)
                            Case "version major.minor"
                                strVersion = astrParts(1).Trim
                            Case "number of point records"
                                strCount = astrParts(1).Trim
                            Case "min x y z"
                                strMin = astrParts(1).Trim
                            Case "max x y z"
                                strMax = astrParts(1).Trim
                        End Select
                    Next
                    Dim strFNm As String
                    Dim strPath As String
                    modFeaturestoPointCloud.GetFileName(strFile, strFNm, strPath)

                    ' Sub-item order is version, point count, min XYZ, max XYZ. The run button
                    ' reads the version at index 1. The full header text is kept in Tag for the
                    ' double-click viewer.
                    Dim lstItem As ListViewItem = Me.ListView1.Items.Add(strFNm)
                    lstItem.SubItems.Add(strVersion)
                    lstItem.SubItems.Add(strCount)
                    lstItem.SubItems.Add(strMin)
                    lstItem.SubItems.Add(strMax)
                    lstItem.Tag = strCheckValues
                End If
            Next
        Else
            For Each strFile As String In strFileNames
                Me.Cursor = Cursors.WaitCursor
                If strFile.ToLower.EndsWith(".tif") Then
                    Dim strFNm As String
                    Dim strPath As String
                    modFeaturestoPointCloud.GetFileName(strFile, strFNm, strPath)

                    ' Empty sub-items keep the columns aligned, and SubItems(1) exists when the
                    ' run button reads it.
                    Dim lstItem As ListViewItem = Me.ListView1.Items.Add(strFNm)
                    lstItem.SubItems.Add("")
                    lstItem.SubItems.Add("")
                    lstItem.SubItems.Add("")
                    lstItem.SubItems.Add("")
                    lstItem.Tag = ""
                End If
            Next
        End If
        Me.Cursor = Cursors.Default
        Me.labRunning.Text = "Waiting..."
        Me.labRunning.ForeColor = Color.Black
    End Sub

    Private Sub ListView1_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseDoubleClick
        ' Double-clicking on empty space finds no item and does nothing.
        Dim item As ListViewItem = Me.ListView1.GetItemAt(e.X, e.Y)
        If Not item Is Nothing Then
            Dim frmText As frmShowText = New frmShowText()

            ' Shows the header text stored in Tag, which is empty for TIFF entries.
            frmText.TextBox1.Text = item.Tag
            frmText.TextBox1.SelectionStart = 0
            frmText.TextBox1.SelectionLength = 0
            frmText.ShowDialog()
            frmText.Dispose()
            frmText = Nothing
        End If
    End Sub

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Private Sub frmReproject_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Label8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label8.Click

    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub
    Private Sub cboProj4Out_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboProj4Out.SelectedIndexChanged

    End Sub
    Private Sub cboProj4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboProj4.SelectedIndexChanged

    End Sub

    Private Sub linkFeatures_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linkFeatures.LinkClicked
        ' frmBuildTxtList returns two forms of the same column choice: m_lasList for the las2las
        ' parse string and m_pdalList for the PDAL <XYZ> placeholder. RunReproject2 uses both.
        Dim frmTxt As frmBuildTxtList = New frmBuildTxtList()
        frmTxt.ShowDialog()
        Me.txtLasFeatures.Text = frmTxt.m_lasList
        txtLasFeatures.Tag = frmTxt.m_pdalList
        frmTxt.Dispose()
        frmTxt = Nothing
    End Sub

    ''' <summary>
    ''' Both radio buttons share this handler, so it runs for the one being cleared and the one
    ''' being set. Only the newly checked button changes the controls.
    ''' </summary>
    Private Sub radLAZ_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles radLAZ.CheckedChanged, radTif.CheckedChanged
        Dim RBSender As RadioButton = DirectCast(sender, RadioButton)
        ' Determine whether the method is called by radLAZ or radTif.
        Select Case RBSender.Name
            Case "radLAZ"
                If RBSender.Checked() Then
                    Me.CheckBox1.Enabled = True
                    Me.txtScaleX.Enabled = True
                    Me.txtScaleY.Enabled = True
                    Me.txtScaleZ.Enabled = True
                    Me.txtTranslateZ.Enabled = True
                    Me.linkFeatures.Enabled = True
                End If
            Case "radTif"
                If RBSender.Checked() Then
                    Me.CheckBox1.Enabled = False
                    Me.txtScaleX.Enabled = False
                    Me.txtScaleY.Enabled = False
                    Me.txtScaleZ.Enabled = False
                    Me.txtTranslateZ.Enabled = False
                    Me.linkFeatures.Enabled = False
                    ' The TIFF mode also clears CheckBox1. Switching back to LAZ re-enables it
                    ' without checking it again.
                    Me.CheckBox1.Checked = False
                End If
        End Select
    End Sub

End Class
