' Lists the LAS/LAZ point-cloud tiles in a chosen folder, can download a matching GeoTIFF for each
' tile from an image service, and runs pdal.exe on each checked tile to write colorized copies
' into an "rgb" subfolder. Button1 sets the tile and output folders. Button2 reads the tile
' headers, fills ListView1 and fetches rasters. butGetFeatures then works only on checked list
' items, so Button2 must run first, and changing the projection, state or service choices clears
' the list so it has to be rebuilt. Button3 is a separate path that clips every tile against one
' geometry and converts non-empty results to LAZ.
Imports System.ComponentModel
Imports System.Net
Imports System.Data
Public Class frmPDALColor
    ''' <summary>
    ''' The tile folder comes either from the project-folder list or from a folder browser. In both
    ''' cases the list is cleared, because its rows belong to the old folder, and the output folder
    ''' is set to the tile folder plus "\rgb" and created at once. Cancelling frmProjectFolders
    ''' leaves everything unchanged.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim oForm As New frmProjectFolders
        oForm.FillDirs(g_rootProjects & "\" & g_Project)
        oForm.ShowDialog()
        If oForm.Cancel = False Then
            If oForm.Browse = True Then
                Dim oFolder As New FolderBrowserDialog
                ' The browser opens at the current project's root so project subfolders are one
                ' step away.
                oFolder.SelectedPath = g_rootProjects & "\" & g_Project
                If oFolder.ShowDialog <> DialogResult.Cancel Then
                    txtFolder.Text = oFolder.SelectedPath
                    ListView1.Items.Clear()
                    txtOut.Text = txtFolder.Text & "\rgb"
                    CreateFolder(txtOut.Text)
                End If
                oFolder.Dispose()
                oFolder = Nothing
            Else
                txtFolder.Text = oForm.TextBox1.Text
                ListView1.Items.Clear()
                txtOut.Text = txtFolder.Text & "\rgb"
                CreateFolder(txtOut.Text)
            End If
        End If
        oForm.Dispose()
        oForm = Nothing
    End Sub

    ''' <summary>
    ''' Runs one PDAL pipeline per checked tile. The embedded colorize template, or its filter7
    ''' variant when CheckBox2 is ticked, gets its &lt;LAS&gt;, &lt;RASTER&gt; and &lt;OUT&gt;
    ''' placeholders filled. Each run blocks until pdal exits, so tiles are done strictly one after
    ''' another.
    ''' </summary>
    Private Sub butGetFeatures_Click(sender As Object, e As EventArgs) Handles butGetFeatures.Click
        Dim dsData As DataSet = Nothing
        Dim aText As String
        Dim sInName As String
        Dim sTimeS As String = Date.Now.ToString
        Dim sTimeE As String
        Dim oProcess As Process
        If CheckBox1.Checked Then
            dsData = New DataSet
            dsData.ReadXml(txtFolder.Text & "\" & cboXML.Text, XmlReadMode.ReadSchema)
        End If
        ' These guards exit before any UI state changes: single-raster mode with no raster chosen,
        ' or NAIP mode while the projection list still shows its placeholder at index 0.
        If chkSingleRaster.Checked = True Then
            If cboRaster.Text = "" Then
                Exit Sub
            End If
        End If
        If chkNAIP.Checked = True Then
            If cboProj4.SelectedIndex < 1 Then
                Exit Sub
            End If
        End If
        ' The button is disabled and the red label repainted through DoEvents before the blocking
        ' loop starts; without DoEvents the label would not update until the loop ends.
        butGetFeatures.Enabled = False
        g_Form.Cursor = Cursors.WaitCursor
        labRunning.Text = "Running..."
        labRunning.ForeColor = Color.Red
        Application.DoEvents()
        aText = My.Resources.pdal_colorize
        Dim sRaster As String = ""
        Dim sLas As String = ""
        Dim outLAS1 As String = ""
        sInName = txtQGIS.Text & "\pdal.exe"
        ' If pdal.exe is not in the txtQGIS folder, no tile is processed and the UI is simply
        ' restored.
        If IO.File.Exists(sInName) Then
            ' A single Process object is reused for every tile; only its Arguments change between
            ' starts.
            oProcess = New Process
            labRunning.Text = "Running..."
            labRunning.ForeColor = Color.Red
            Application.DoEvents()

            oProcess.StartInfo.FileName = sInName
            For Each oItem As ListViewItem In ListView1.CheckedItems
                ' SubItems(1) is the version column Button2 filled from the header, already
                ' lowercased and trimmed. Tiles reported as "1.4" go through ProcessLAZ14 before
                ' their pipeline is built.
                If oItem.SubItems(1).Text.ToLower = "1.4" Then
                    ProcessLAZ14(txtFolder.Text & "\" & oItem.Name, txtFolder.Text)
                End If
                ' The template is reloaded for every tile because the Replace calls below use up
                ' its placeholders; a reused string would have none left for the next tile.
                aText = My.Resources.pdal_colorize
                If CheckBox2.Checked Then
                    aText = My.Resources.pdal_colorize_filter7
                End If
                ' With CheckBox1 ticked, this branch sets no names, so sRaster, sLas and outLAS1
                ' keep the values from an earlier tile or stay empty.
                If CheckBox1.Checked = True Then
                Else
                    If oItem.Name.ToLower.EndsWith(".laz") Then

                        ' Example: tile "Tile01.LAZ" gives raster "Tile01.tif" and output
                        ' "tile01_rgb.laz". The input path keeps the item's original case.
                        sRaster = Replace(oItem.Name, ".laz", ".tif", Compare:=CompareMethod.Text)
                        ' Button2 sets an item's Text and Name to the same file name, so sLas is
                        ' the tile's own file name.
                        sLas = oItem.Text
                        outLAS1 = sRaster.ToLower.Replace(".tif", "_rgb.laz")
                    Else
                        ' Example: "Tile02.LAS" gives raster "Tile02.tif" and output
                        ' "tile02_rgb.las".
                        sRaster = Replace(oItem.Name, ".las", ".tif", Compare:=CompareMethod.Text)
                        sLas = oItem.Text
                        outLAS1 = sRaster.ToLower.Replace(".tif", "_rgb.las")
                    End If

                    ' In single-raster mode the chosen image replaces the per-tile name for every
                    ' tile and is looked up in the colortif subfolder below.
                    If chkSingleRaster.Checked = True Then
                        sRaster = cboRaster.Text
                    End If
                    If chkNAIP.Checked Then

                    End If
                End If

                aText = aText.Replace("<LAS>", txtFolder.Text & "\" & sLas)
                If chkSingleRaster.Checked = True Then
                    aText = aText.Replace("<RASTER>", txtFolder.Text & "\colortif\" & sRaster)
                Else
                    aText = aText.Replace("<RASTER>", txtFolder.Text & "\" & sRaster)
                End If

                aText = aText.Replace("<OUT>", txtOut.Text & "\" & outLAS1)

                ' The backslash swap runs after substitution, so every Windows path inside the
                ' JSON text, and any backslash in the template itself, becomes a forward slash.
                aText = aText.Replace("\", "/")
                ' A single pipeline.json in the output folder is written for each tile and deleted
                ' after pdal exits. WaitForExit guarantees the file is not removed while pdal is
                ' still reading it.
                DeleteFile2(txtOut.Text & "\pipeline.json")
                IO.File.WriteAllText(txtOut.Text & "\pipeline.json", aText)
                oProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                ' The pipeline path is wrapped in quotes so spaces in folder names stay inside one
                ' argument.
                oProcess.StartInfo.Arguments = "pipeline " & Chr(34) & txtOut.Text & "\pipeline.json" & Chr(34)
                oProcess.Start()
                oProcess.WaitForExit()
                GC.Collect()
                DeleteFile2(txtOut.Text & "\pipeline.json")
            Next
            oProcess.Dispose()


        End If
        sTimeE = Date.Now.ToString
        ' The same UI state as before the run is restored whether or not pdal.exe was found.
        butGetFeatures.Enabled = True
        g_Form.Cursor = Cursors.Default
        labRunning.Text = "Waiting..."
        labRunning.ForeColor = Color.Black
    End Sub
    ''' <summary>
    ''' Rebuilds ListView1 from the .las/.laz files directly in txtFolder. Each file's header, read
    ''' through ReadLASHeader, supplies the version, point count and min/max corners. The last
    ''' column shows which raster the tile would use. An empty folder box just leaves the list
    ''' cleared.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ListView1.Items.Clear()
        If txtFolder.Text = "" Then
            Exit Sub
        End If
        Dim sName As String
        Dim sPath As String
        Dim sGDBPath As String
        g_Form.Cursor = Cursors.WaitCursor
        GetFileName(txtQGIS.Text, sName, sGDBPath)
        sGDBPath = sGDBPath & "share\gdal"
        sGDBPath = sGDBPath.Replace("\", "/")
        If IO.Directory.Exists(txtFolder.Text) Then
            Dim sFiles() As String = IO.Directory.GetFiles(txtFolder.Text)
            For Each sFile As String In sFiles
                Me.Cursor = Cursors.WaitCursor
                If sFile.ToLower.EndsWith(".las") Or sFile.ToLower.EndsWith(".laz") Then
                    Dim aText As String = ReadLASHeader(sFile, False)
                    Dim aField As String = ""

                    Dim sPoints As String = ""
                    Dim sMin As String = ""
                    Dim sMax As String = ""
                    Dim sExtent As String = ""

                    ' Line feeds are stripped and the text is split on carriage returns, so CRLF
                    ' and bare CR endings both give one entry per header line.
                    Dim aLines() As String = (aText.Replace(Chr(10), "")).Split(Chr(13))
                    For Each sLine As String In aLines
                        ' Each line is lowercased, trimmed and split on colons, giving the key in
                        ' aParts(0) and the value in aParts(1). A line without a colon matches no
                        ' case, and a value that contains another colon is cut off at it.
                        Dim aParts() As String = sLine.ToLower.Trim.Split(":")
                        Select Case aParts(0)
                            Case "version major.minor"
                                aField = aParts(1).Trim

                            ' The point count lands in sPoints, the min corner in sMin and the max
                            ' corner in sMax. These three fill the Count, Min and Max columns
                            ' below.
                            Case "number of point records"
                                sPoints = aParts(1).Trim
                            ' When both count lines appear, whichever comes later in the header is
                            ' kept.
                            Case "extended number of point records"
                                sPoints = aParts(1).Trim
                            Case "min x y z"
                                sMin = aParts(1).Trim
                            Case "max x y z"
                                sMax = aParts(1).Trim
                        End Select
                    Next
                    GetFileName(sFile, sName, sPath)

                    ' A raster is downloaded only when NAIP, a user service or hillshade is ticked
                    ' and a real projection entry, index above 0, is chosen.
                    If chkNAIP.Checked = True Or chkUser.Checked = True Or chkHillshade.Checked Then
                        If cboProj4.SelectedIndex > 0 Then
                            ' sMin and sMax must hold at least two space-separated numbers here;
                            ' an empty or single-value field makes the index-1 lookups throw out
                            ' of the handler.
                            Dim pnt1() As String = sMin.Split(" "c)
                            Dim minx As String = pnt1(0)
                            Dim miny As String = pnt1(1)
                            Dim pnt2() As String = sMax.Split(" "c)
                            Dim maxx As String = pnt2(0)
                            Dim maxy As String = pnt2(1)
                            Dim sProj4 As String = ""
                            ' A projection entry carries the proj4 string after its first "|" and
                            ' the output spatial reference inside its first parentheses. Without
                            ' parentheses the exception is swallowed and imageSR is left empty.
                            sProj4 = cboProj4.Text.Split("|")(1)
                            Dim outProjection As String = ""
                            Try
                                outProjection = cboProj4.Text.Split("(")(1).Split(")")(0)
                            Catch ex As Exception

                            End Try

                            ' Both corners are converted to NAD83 longitude and latitude, which
                            ' matches the bboxSR=4326 in the query built below.
                            Dim p1 As PNT2D = PROJ4toNAD83(Val(minx), Val(miny), sProj4)
                            Dim p2 As PNT2D = PROJ4toNAD83(Val(maxx), Val(maxy), sProj4)
                            sExtent = p1.X.ToString & "," & p1.Y.ToString & "," & p2.X.ToString & "," & p2.Y.ToString
                            Dim value = (p2.X - p1.X)
                            Dim value2 = (p2.Y - p1.Y)
                            ' The image width is fixed at 2000 pixels, and the height keeps the
                            ' extent's aspect. Example: an extent 0.02 wide and 0.01 tall gives
                            ' 2000 × 0.01 / 0.02 = 1000 pixels. A zero-width extent gives an
                            ' infinite or NaN value that CInt cannot convert.
                            Dim result As Double = (2000 * value2) / value

                            Dim user As String
                            ' The later checks override the earlier ones. The base is the imagery
                            ' setting plus the state text. Index 0 switches it to the USGS NAIP
                            ' service, a ticked user service replaces it, and hillshade replaces
                            ' everything.
                            Dim sURL As String = My.Settings.USDAImageryRoot & cboState.Text & "/ImageServer/exportImage?"
                            If cboState.SelectedIndex = 0 Then
                                sURL = My.Settings.USGSServicesRoot & "USGSNAIPImagery/ImageServer/exportImage?"
                            End If
                            If chkUser.Checked Then
                                ' User service entries have the form label|url. The trimmed text
                                ' after the first pipe is the base URL, and an entry without a
                                ' pipe gives an empty URL.
                                Dim aT() As String = cboUser.Text.Split("|")
                                If aT.Length > 1 Then
                                    user = aT(1).Trim
                                Else
                                    user = ""
                                End If
                                sURL = user
                            End If
                            If chkHillshade.Checked Then
                                sURL = My.Settings.KYElevationRoot & "Ky_DEM_KYAPED_5FT_MultiDirectionalHillshade/ImageServer/exportImage?"
                            End If
                            Dim sQuery As String = "f=image&bbox=<XMIN>,<YMIN>,<XMAX>,<YMAX>&imageSR=<OUTPRJ>&bboxSR=4326&size=<WIDTH>,<HEIGHT>&format=tiff"
                            Dim useURL As String = sURL
                            sQuery = sQuery.Replace("<XMIN>", p1.X)
                            sQuery = sQuery.Replace("<XMAX>", p2.X)
                            sQuery = sQuery.Replace("<YMAX>", p2.Y)
                            sQuery = sQuery.Replace("<YMIN>", p1.Y)
                            sQuery = sQuery.Replace("<OUTPRJ>", outProjection)
                            sQuery = sQuery.Replace("<WIDTH>", 2000)
                            sQuery = sQuery.Replace("<HEIGHT>", CInt(result))
                            useURL &= sQuery
                            Dim sTIFFile As String
                            ' The image sits beside the tile with the same base name.
                            ' That is where the Raster check below and Process look for it.
                            If sName.ToLower.EndsWith(".laz") Then
                                sTIFFile = Replace(sFile, ".laz", ".tif", Compare:=CompareMethod.Text)
                            Else
                                sTIFFile = Replace(sFile, ".las", ".tif", Compare:=CompareMethod.Text)
                            End If
                            ' The target file is passed to DeleteFile2 before the download, so a
                            ' failed download leaves no earlier image behind at that path.
                            DeleteFile2(sTIFFile)
                            Dim aClient As New WebClient
                            Dim sIN As String = useURL
                            ' This sets the process-wide protocol to TLS 1.2 before the request is
                            ' made.
                            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
                            Try
                                aClient.DownloadFile(sIN, sTIFFile)
                                ' Images from a user service are georeferenced after download.
                                ' gdal_translate stamps them with the proj4 string and the tile's
                                ' original, unconverted corners, writes temp.tif beside them, and
                                ' then temp.tif is copied over the download and deleted.
                                If chkUser.Checked = True Then
                                    Dim sName5 As String
                                    Dim sPath5 As String
                                    GetFileName(sTIFFile, sName5, sPath5)
                                    Dim oProcess As New Process
                                    oProcess.StartInfo.FileName = txtQGIS.Text & "\gdal_translate.exe"
                                    ' -a_ullr expects upper-left x and y, then lower-right x and
                                    ' y, which is why the order is minx, maxy, maxx, miny.
                                    Dim sExtent5 As String = minx.ToString & " " & maxy.ToString & " " & maxx.ToString & " " & miny.ToString
                                    Dim sOutName2 As String = Chr(34) & sPath5 & "temp.tif" & Chr(34)
                                    Dim sInName2 As String = Chr(34) & sTIFFile & Chr(34)
                                    ' Quotes are stripped from the proj4 string before it is
                                    ' wrapped in quotes of its own, so they cannot end the
                                    ' argument early.
                                    Dim sCommand As String = "-of GTIFF -a_srs " & Chr(34) & sProj4.Replace(Chr(34), "") & Chr(34) & " -a_ullr " & sExtent5 & " " & sInName2 & " " & sOutName2
                                    oProcess.StartInfo.Arguments = sCommand
                                    oProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                                    oProcess.Start()
                                    oProcess.WaitForExit()
                                    oProcess.Dispose()
                                    oProcess = Nothing

                                    System.IO.File.Copy(sOutName2.Trim(Chr(34)), sInName2.Trim(Chr(34)), True)
                                    DeleteFile2(sOutName2.Trim(Chr(34)))
                                End If

                            Catch ex As Exception

                            End Try
                            aClient.Dispose()
                            aClient = Nothing
                        End If
                    End If

                    ' Name and Text both hold the bare file name; butGetFeatures builds every
                    ' input and output path from them.
                    Dim it As ListViewItem = ListView1.Items.Add(sName)
                    it.Name = sName
                    it.SubItems.Add(aField)
                    it.SubItems.Add(sPoints)
                    it.SubItems.Add(sMin)
                    it.SubItems.Add(sMax)
                    ' In single-raster mode the column only shows whether a raster is chosen.
                    ' Otherwise it shows the same-named .tif that sits beside the tile, or "Not
                    ' Found".
                    If chkSingleRaster.Checked Then
                        If cboRaster.Text = "" Then
                            it.SubItems.Add("Not Found")
                        Else
                            it.SubItems.Add("Single")
                        End If
                    Else
                        Dim sTIF As String = ""
                        If it.Name.ToLower.EndsWith(".laz") Then
                            sTIF = Replace(it.Name, ".laz", ".tif", Compare:=CompareMethod.Text)
                        ElseIf it.Name.ToLower.EndsWith(".las") Then
                            sTIF = Replace(it.Name, ".las", ".tif", Compare:=CompareMethod.Text)
                        End If
                        If IO.File.Exists(sPath & sTIF) Then
                            it.SubItems.Add(sTIF)
                        Else
                            it.SubItems.Add("Not Found")
                        End If
                    End If
                End If
            Next
        End If
        ' Both the main form's cursor and this form's cursor are reset, since the loop set both.
        g_Form.Cursor = Cursors.Default
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' cboState gets only the USGS entry, so index 0 always selects the USGS NAIP URL in Button2.
    ''' The projection list starts with its placeholder plus the default entry, and the default is
    ''' selected so the NAIP guard passes without opening the drop-down.
    ''' </summary>
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        cboState.Items.Clear()
        cboState.Items.Add("USGSNAIP Server")

        ' Add any initialization after the InitializeComponent() call.
        txtQGIS.Text = g_PDALPath
        cboProj4.Items.Add("Set projection only if needed... does not reproject")
        cboProj4.Items.Add(g_ProjectionDefault)
        cboProj4.SelectedIndex = 1

    End Sub

    ''' <summary>
    ''' CheckBox1 enables the XML attribute controls. Unticking it also empties their lists, so the
    ''' XML layer must be chosen again after ticking it back.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked Then
        Else
            cboName.Items.Clear()
            cboXML.Items.Clear()
            cboTif.Items.Clear()
        End If
        cboName.Enabled = CheckBox1.Checked
        cboTif.Enabled = CheckBox1.Checked
        cboXML.Enabled = CheckBox1.Checked
        butBrowseXML.Enabled = CheckBox1.Checked
    End Sub

    ''' <summary>
    ''' The choice made in frmImportFolders sets where the file dialog opens; any other choice
    ''' leaves that folder empty. The picked XML is copied into the tile folder, overwriting a file
    ''' of the same name, because cboXML lists only that folder.
    ''' </summary>
    Private Sub butBrowseXML_Click(sender As Object, e As EventArgs) Handles butBrowseXML.Click
        Dim oForm As New frmImportFolders
        oForm.ShowDialog()
        Dim sInitDir As String = ""
        Select Case oForm.Selection
            Case 0
                sInitDir = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\DalneRex GO\Export\GeoSearchLayer"
            Case 1
                sInitDir = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\DalneRex GO\Export\GeoSearchLayer\FromQGIS"
            Case 2
                sInitDir = "c:\gsgo3d\z_tools\layer_json"
            Case 3
                sInitDir = "c:\gsgo3d\z_tools\layer_json"
        End Select

        oForm.Dispose()
        oForm = Nothing

        Dim oOpen As New OpenFileDialog
        oOpen.Multiselect = False
        oOpen.InitialDirectory = sInitDir
        oOpen.Filter = "Xml Export Files|*.xml"
        Dim sName As String
        Dim sPath As String
        If oOpen.ShowDialog <> DialogResult.Cancel Then
            GetFileName(oOpen.FileName, sName, sPath)
            System.IO.File.Copy(oOpen.FileName, txtFolder.Text & "\" & sName, True)
        End If
        oOpen.Dispose()
        oOpen = Nothing
    End Sub

    ''' <summary>
    ''' Rescans the tile folder each time the list opens. QGIS exports are first converted through
    ''' clsQGISXML into .shp.gse.xml files, with spaces turned into underscores, and the originals
    ''' are deleted. Existing .gse.xml files are read in full before being listed, so a file that
    ''' fails to parse throws out of the handler.
    ''' </summary>
    Private Sub cboXML_DropDown(sender As Object, e As EventArgs) Handles cboXML.DropDown
        Dim sName As String
        Dim sPath As String
        cboXML.Items.Clear()
        Dim aFiles() As String = IO.Directory.GetFiles(txtFolder.Text)
        Dim dsData As DataSet
        For Each sFile As String In aFiles
            GetFileName(sFile, sName, sPath)
            If sFile.ToLower.EndsWith(".qgis.xml") Then
                Dim oQ As New clsQGISXML
                Dim ds As DataSet = oQ.ProcessXML(sFile)
                sName = sName.Replace(" ", "_")
                ' Rebuilding the suffix lowercases it, because the EndsWith test ignores case but
                ' the Replace below does not. Example: "Road Net.QGIS.XML" becomes
                ' "Road_Net.qgis.xml" and is written as "Road_Net.shp.gse.xml".
                sName = sName.Substring(0, sName.Length - ".qgis.xml".Length) & ".qgis.xml"
                ds.WriteXml(sPath & "\" & sName.Replace(".qgis.xml", ".shp.gse.xml"), XmlWriteMode.WriteSchema)
                IO.File.Delete(sFile)
                oQ = Nothing
                ' A converted layer is offered only when the first row of its second table has the
                ' exact lowercase geometry type "point"; the file is written either way.
                If ds.Tables(1).Rows(0).Item("geometrytype") = "point" Then
                    cboXML.Items.Add(sName.Replace(".qgis.xml", ".shp.gse.xml"))
                End If
                ds.Dispose()
                ds = Nothing
            ElseIf sFile.ToLower.EndsWith(".gse.xml") Then
                dsData = New DataSet
                dsData.ReadXml(sFile, XmlReadMode.ReadSchema)
                cboXML.Items.Add(sName)
                dsData.Dispose()
                dsData = Nothing
            End If
        Next

    End Sub

    ''' <summary>
    ''' The first table's column captions fill both field lists, so a name field and a raster field
    ''' can be picked from the same layer.
    ''' </summary>
    Private Sub cboXML_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboXML.SelectedIndexChanged
        Dim dsData As New DataSet
        dsData.ReadXml(txtFolder.Text & "\" & cboXML.Text, XmlReadMode.ReadSchema)
        cboName.Items.Clear()
        cboTif.Items.Clear()
        For Each oCol As DataColumn In dsData.Tables(0).Columns
            cboName.Items.Add(oCol.Caption)
            cboTif.Items.Add(oCol.Caption)
        Next

    End Sub
    ''' <summary>
    ''' Clips every tile in the folder against one geometry. First the centerline, clip_pnts and
    ''' clip folders under the project's output_las are created and emptied, and a centerline point
    ''' cloud is built from a fixed polyline layer. Then the first row of a fixed clip layer is
    ''' turned into WKT for the extract template.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click

        butGetFeatures.Enabled = False
        g_Form.Cursor = Cursors.WaitCursor
        labRunning.Text = "Running..."
        labRunning.ForeColor = Color.Red
        Application.DoEvents()
        CreateFolder(g_rootProjects & "\" & g_Project & "\z_tools\output_las\centerline")
        ClearFolder(g_rootProjects & "\" & g_Project & "\z_tools\output_las\centerline")

        CreateFolder(g_rootProjects & "\" & g_Project & "\z_tools\output_las\clip_pnts")
        ClearFolder(g_rootProjects & "\" & g_Project & "\z_tools\output_las\clip_pnts")

        PolylinetoPointCloud("C:\Users\jdoe\Documents\DalneRex Go\gsgo3d\projects\ClipTest\xml\stateroads2.shp.gse.xml", 100, g_rootProjects & "\" & g_Project & "\z_tools\output_las\centerline\centerline.laz", "")

        Dim dsData As DataSet = Nothing
        Dim sName As String
        Dim sPath As String
        Dim sTimeS As String = Date.Now.ToString
        Dim sTimeE As String
        Dim sOuput2 As String = ""
        Dim oProcess As Process
        Dim aText As String

        Dim oReg As clsToByteArray


        CreateFolder(g_rootProjects & "\" & g_Project & "\z_tools\output_las\clip")
        ClearFolder(g_rootProjects & "\" & g_Project & "\z_tools\output_las\clip")

        dsData = New DataSet
        dsData.ReadXml("C:\Users\jdoe\Documents\DalneRex Go\gsgo3d\projects\ClipTest\xml\PointClip_Buffered.shp.gse.xml", XmlReadMode.ReadSchema)

        Dim sWKT As String = ""
        oReg = New clsToByteArray
        Dim oRow As DataRow = dsData.Tables(0).Rows(0)

        ' The WKT depends on the geometry type. Only polygon points are converted from NAD83 to
        ' the Kentucky single zone before the list is built, and an unknown type leaves the WKT
        ' empty.
        Select Case oRow.Item("geometrytype").ToString.ToLower
            Case "point"
                ' Invariant culture keeps the decimal separator a dot, whatever the machine's
                ' locale.
                sWKT = "point (" & Convert.ToString(oRow.Item("x1"), Globalization.CultureInfo.InvariantCulture) & " " & Convert.ToString(oRow.Item("y1"), Globalization.CultureInfo.InvariantCulture) & ")"

            Case "polyline"
                sWKT = oRow.Item("geometry")
                Dim pnts() As PNT2D = GetPNTF(sWKT)
                sWKT = GetGeomList("polyline", pnts)

            Case "polygon"
                sWKT = oRow.Item("geometry")
                Dim pnts() As PNT2D = GetPNTF(sWKT)
                pnts = NAD83PointstoKYSingleZone(pnts)
                sWKT = GetGeomList("polygon", pnts)

        End Select
        sOuput2 = sWKT
        aText = My.Resources.pdal_extract_txt
        Dim sRaster As String = ""
        Dim sLas As String = ""
        Dim outLAS1 As String = ""
        Dim sInName As String = txtQGIS.Text & "\pdal.exe"
        If IO.File.Exists(sInName) Then
            oProcess = New Process
            labRunning.Text = "Running..."
            labRunning.ForeColor = Color.Red
            Application.DoEvents()

            oProcess.StartInfo.FileName = sInName
            ' Every LAS/LAZ file in the folder is clipped, not just the items checked in
            ' ListView1.
            For Each sFile As String In IO.Directory.GetFiles(txtFolder.Text)
                If Not (sFile.ToLower.EndsWith(".las") Or sFile.ToLower.EndsWith(".laz")) Then Continue For
                aText = My.Resources.pdal_extract_txt
                GetFileName(sFile, sName, sPath)
                If CheckBox1.Checked = True Then
                Else
                    sLas = sFile
                    ' Example: "Tile01.laz" gives "Tile01_clip.txt"; Substring drops the last four
                    ' characters, the extension.
                    outLAS1 = sName.Substring(0, sName.Length - 4) & "_clip.txt"
                End If

                aText = aText.Replace("<LAS>", sLas)
                aText = aText.Replace("<WKT>", sOuput2)
                aText = aText.Replace("<OUT>", g_rootProjects & "\" & g_Project & "\z_tools\output_las\clip_pnts\" & outLAS1)

                aText = aText.Replace("\", "/")
                DeleteFile2(g_rootProjects & "\" & g_Project & "\z_tools\output_las\clip_pnts\" & "pipeline.json")
                IO.File.WriteAllText(g_rootProjects & "\" & g_Project & "\z_tools\output_las\clip_pnts\" & "pipeline.json", aText)
                oProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                oProcess.StartInfo.Arguments = "pipeline " & Chr(34) & g_rootProjects & "\" & g_Project & "\z_tools\output_las\clip_pnts\" & "pipeline.json" & Chr(34)
                oProcess.Start()
                oProcess.WaitForExit()
                ' Output with fewer than two lines is deleted as empty. Otherwise las2las reads
                ' the x y z columns and writes "Tile01_clip.txt.laz" into the clip folder. If pdal
                ' wrote no file, ReadAllLines throws, the error is swallowed and the tile is
                ' skipped.
                Try
                    Dim aLines() As String = IO.File.ReadAllLines(g_rootProjects & "\" & g_Project & "\z_tools\output_las\clip_pnts\" & outLAS1)
                    If aLines.Length < 2 Then
                        DeleteFile2(g_rootProjects & "\" & g_Project & "\z_tools\output_las\clip_pnts\" & outLAS1)
                    Else
                        CreateFolder(g_rootProjects & "\" & g_Project & "\z_tools\output_las\clip")
                        Dim oPath As String = Application.StartupPath & "\potree\las2las.exe"
                        Dim oProc As New Process
                        oProc.StartInfo.FileName = oPath
                        oProc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                        oProc.StartInfo.Arguments = "-i " & Chr(34) & g_rootProjects & "\" & g_Project & "\z_tools\output_las\clip_pnts\" & outLAS1 & Chr(34) & " -iparse xyz -o " & Chr(34) & g_rootProjects & "\" & g_Project & "\z_tools\output_las\clip\" & outLAS1 & ".laz" & Chr(34)
                        oProc.Start()
                        oProc.WaitForExit()
                        oProc.Dispose()
                        oProc = Nothing
                    End If

                Catch ex As Exception

                End Try

                GC.Collect()
            Next
            oProcess.Dispose()


        End If
        sTimeE = Date.Now.ToString
        ' Only butGetFeatures was disabled at the start, so that is the button re-enabled here.
        butGetFeatures.Enabled = True
        g_Form.Cursor = Cursors.Default
        labRunning.Text = "Waiting..."
        labRunning.ForeColor = Color.Black
    End Sub
    ''' <summary>
    ''' Switching modes drops the earlier raster choice, so one must be picked again from the
    ''' refreshed list.
    ''' </summary>
    Private Sub chkSingleRaster_CheckedChanged(sender As Object, e As EventArgs) Handles chkSingleRaster.CheckedChanged
        cboRaster.Items.Clear()
        cboRaster.Enabled = chkSingleRaster.Checked
    End Sub

    Private Sub cboRaster_DropDown(sender As Object, e As EventArgs) Handles cboRaster.DropDown
        Dim sName As String
        Dim sPath As String
        cboRaster.Items.Clear()
        ' This lists the colortif subfolder, the same place butGetFeatures reads the single raster
        ' from.
        Dim sDir As String = txtFolder.Text & "\colortif"
        If IO.Directory.Exists(sDir) Then
            Dim aFiles() As String = IO.Directory.GetFiles(sDir, "*.tif")
            For Each sFile As String In aFiles
                GetFileName(sFile, sName, sPath)
                cboRaster.Items.Add(sName)
            Next
        End If
    End Sub

    Private Sub cboRaster_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboRaster.SelectedIndexChanged

    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        g_Form.LinkFolderClick(txtFolder.Text)
    End Sub

    ''' <summary>
    ''' Without the professional license the whole tool panel stays disabled and a message is shown.
    ''' </summary>
    Private Sub frmPDALColor_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If g_3DLicense <> "professional" Then
            Panel1.Enabled = False
            g_Form.ShowMessage("Tools requires Professional Publisher license.", False)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' The list is rebuilt from the preferences file, skipping blank lines. The constructor's
    ''' default entry returns only if the file contains it. Resetting to the placeholder clears
    ''' ListView1 and makes NAIP runs exit until a real entry is chosen.
    ''' </summary>
    Private Sub cboProj4_DropDown(sender As Object, e As EventArgs) Handles cboProj4.DropDown

        Dim strTestFile As String = g_rootData & "\common\preferences\proj4_defaults.txt"
        cboProj4.Items.Clear()
        cboProj4.Items.Add("Set projection only if needed... does not reproject")

        If IO.File.Exists(strTestFile) Then
            Dim aLines() As String = IO.File.ReadAllLines(strTestFile)
            For Each sLine As String In aLines
                If sLine.Trim <> "" Then
                    cboProj4.Items.Add(sLine)
                End If
            Next
        End If
        cboProj4.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Raster status and downloads depend on the projection, NAIP, state and user choices, so a
    ''' change in any of them clears the list.
    ''' </summary>
    Private Sub cboProj4_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboProj4.SelectedIndexChanged
        ListView1.Items.Clear()
    End Sub

    Private Sub Label1_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub chkNAIP_CheckedChanged(sender As Object, e As EventArgs) Handles chkNAIP.CheckedChanged
        ListView1.Items.Clear()
    End Sub

    Private Sub cboState_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboState.SelectedIndexChanged
        ListView1.Items.Clear()
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim oform As New frmProj4()
        oform.m_InfoType = "imageservice"
        oform.Text = "Image Service Defaults..."
        oform.ShowDialog()
        oform.Dispose()
        oform = Nothing
    End Sub

    ''' <summary>
    ''' Every line of the preferences file becomes an entry as-is, blank lines included. A read
    ''' error is swallowed and leaves the list empty.
    ''' </summary>
    Private Sub cboUser_DropDown(sender As Object, e As EventArgs) Handles cboUser.DropDown
        Dim strTestFile As String = g_rootData & "\common\preferences\imageservice_defaults.txt"
        cboUser.Items.Clear()

        Try
            If IO.File.Exists(strTestFile) Then
                Dim aLines() As String = IO.File.ReadAllLines(strTestFile)
                For Each sLine As String In aLines
                    cboUser.Items.Add(sLine)
                Next

            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub cboUser_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboUser.SelectedIndexChanged

    End Sub

    Private Sub chkUser_CheckedChanged(sender As Object, e As EventArgs) Handles chkUser.CheckedChanged
        ListView1.Items.Clear()
    End Sub

    ''' <summary>
    ''' Opens the rgb output folder, the one that receives the colorized tiles.
    ''' </summary>
    Private Sub LinkLabel2_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        g_Form.LinkFolderClick(txtOut.Text)
    End Sub

    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged

    End Sub

    Private Sub Label9_Click(sender As Object, e As EventArgs) Handles Label9.Click

    End Sub
End Class
