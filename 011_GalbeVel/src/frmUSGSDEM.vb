' Lets the user pick a polygon boundary stored as XML in the project, fetch USGS elevation data
' covering it, and turn that data into LAZ point clouds and GeoTIFF DEMs by running the external
' pdal, gdal_translate, gdalwarp and las2las programs. In quick mode, GetQuickTerrain downloads
' one 3DEP elevation GeoTIFF and one NAIP image for the boundary's box, converts the elevation
' through TIFtoLAZ and LAZtoDEM, and colorizes the LAZ. In tile mode, GetDEMLAZFiles lists the
' intersecting 3DEP catalog items in ListView1; butGetFeatures_Click then downloads the checked
' tiles, clips and reprojects them, and hands them to IMGtoLAZ. The two paths share the m_env
' extent string, so a tile download needs a listing from the same session first. Each external
' step fills a resource template, writes pipeline.json, runs the program hidden and waits for it,
' then deletes the file, while chkElevFeet chooses metre or foot values and file names.
Imports System.Data
Imports System.Net
Imports System.IO
Imports ICSharpCode.SharpZipLib
Imports DotSpatial.Topology
Imports System.Xml
Imports System.ComponentModel
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports Newtonsoft.Json
Imports ExifLib
Imports System.Runtime.InteropServices
Imports System.Management

Public Class frmUSGSDEM

    ''' <summary>
    ''' Extent of the selected boundary as "minx,miny,maxx,maxy", copied as text from the XML's
    ''' second table. Both listing routines reset it to empty first and set it once the boundary
    ''' file has been read. butGetFeatures_Click splits it to build the clip window for every tile.
    ''' </summary>
    Private m_env As String = ""

    ''' <summary>
    ''' Rebuilds the boundary list each time the drop-down opens. It lists only files whose second
    ''' table's first row has geometrytype "polygon", so every project XML needs that table, row and
    ''' column, or reading it throws. A QGIS export is converted on first sight: it is saved as a
    ''' .shp.gse.xml with schema and the original is deleted, so later openings see only the
    ''' converted file.
    ''' </summary>
    Private Sub cboXML_DropDown(sender As Object, e As EventArgs) Handles cboXML.DropDown
        cboXML.Items.Clear()

        Dim strArchive As String = ""

        strArchive = g_rootProjects & "\" & g_Project & "\xml"

        Dim os() As String
        Dim s As String

        Dim indx As Integer = 0
        Dim filelist() As String

        filelist = Directory.GetFiles(strArchive, "*.xml")

        Dim sF As String = ""
        Dim sP As String = ""

        For Each s In filelist
            GetFileName(s, sF, sP)

            If s.ToLower.EndsWith(".qgis.xml") Then
                Dim objQGIS As New clsQGISXML
                Dim ds As DataSet = objQGIS.ProcessXML(s)

                If ds.Tables(1).Rows(0).Item("geometrytype").ToString.ToLower = "polygon" Then
                    ' Cutting off the last nine characters and appending ".qgis.xml" again gives
                    ' the suffix in lower case, because the Replace calls below are
                    ' case-sensitive. For example "Site.QGIS.XML" becomes "Site.qgis.xml" and then
                    ' "Site.shp.gse.xml".
                    sF = sF.Substring(0, sF.Length - ".qgis.xml".Length) & ".qgis.xml"
                    ' WriteSchema stores the column types with the data, so the ReadSchema loads
                    ' elsewhere in this form get the same typed tables back.
                    ds.WriteXml(sP & "\" & sF.Replace(".qgis.xml", ".shp.gse.xml"), XmlWriteMode.WriteSchema)
                    System.IO.File.Delete(s)
                    objQGIS = Nothing
                    cboXML.Items.Add(sF.Replace(".qgis.xml", ".shp.gse.xml"))
                End If

            Else

                Dim dsXML As New DataSet

                ' Non-QGIS files must already carry an inline schema, because every reader in this
                ' form loads them with ReadSchema.
                dsXML.ReadXml(s, XmlReadMode.ReadSchema)

                If dsXML.Tables(1).Rows(0).Item("geometrytype").ToString.ToLower = "polygon" Then
                    cboXML.Items.Add(sF)
                End If

            End If


        Next

    End Sub

    ''' <summary>
    ''' Shows how many rows the first table of the chosen boundary file holds. The path is built
    ''' from the project globals and the combo text, the same way the listing routines build it.
    ''' </summary>
    Private Sub cboXML_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboXML.SelectedIndexChanged
        Dim dsXML As New DataSet
        Dim sFXML As String

        sFXML = g_rootProjects & "\" & g_Project & "\xml\" & cboXML.Text
        dsXML.ReadXml(sFXML, XmlReadMode.ReadSchema)
        Label2.Text = "XML (" & dsXML.Tables(0).Rows.Count.ToString & ")"
        dsXML.Dispose()
        dsXML = Nothing
    End Sub

    ''' <summary>
    ''' Reprojects one LAS or LAZ file from argProjIn to argProjOut with the pdal_reproject
    ''' template, and writes "&lt;name&gt;_reprj.laz" into argOutPth. Nothing runs when pdal.exe is
    ''' not in g_PDALPath or when the output already exists.
    ''' </summary>
    Friend Sub RunReproject(ByVal argFile As String, ByVal argOutPth As String, ByVal argProjIn As String, ByVal argProjOut As String)
        Dim sFNameWithExt As String
        Dim sOutLAZ As String
        Dim objProcess As New System.Diagnostics.Process()
        Dim sJSON As String

        ' Lets the form repaint before WaitForExit blocks the UI thread for the rest of the run.
        Application.DoEvents()

        sOutLAZ = argOutPth
        CreateFolder(sOutLAZ)

        Dim sPDALEXE As String = g_PDALPath & "\pdal.exe"


        'Start the child process.


        If (System.IO.File.Exists(sPDALEXE)) Then

            objProcess.StartInfo.FileName = sPDALEXE

            Dim sLAS As String = argFile
            Dim sPipe As String = My.Resources.pdal_reproject

            Dim sLASFNameWithExt As String
            Dim sLASPath As String
            GetFileName(sLAS, sLASFNameWithExt, sLASPath)
            Dim s As String
            ' Any name that does not end in ".las" is handled as ".laz". The name is lower-cased
            ' before the replace, so "Tile.LAS" gives "tile_reprj.laz".
            If sLASFNameWithExt.ToLower.EndsWith(".las") Then
                s = ".las"
            Else
                s = ".laz"
            End If
            Dim sOutLAZFNameWithExt As String = "_reprj.laz"
            sOutLAZ = argOutPth & "\" & sLASFNameWithExt.ToLower.Replace(s, sOutLAZFNameWithExt)
            ' An existing output file counts as finished work, so reruns do not repeat the
            ' conversion. Deleting that file forces a new one.
            If System.IO.File.Exists(sOutLAZ) = False Then ' do not reconvert or delete lasfile
                sPipe = sPipe.Replace("<LAS>", argFile)
                sPipe = sPipe.Replace("<OUT>", sOutLAZ)
                sPipe = sPipe.Replace("<PROJIN>", argProjIn)
                sPipe = sPipe.Replace("<PROJOUT>", argProjOut)

                sPipe = sPipe.Replace("<ZSCALE>", 1)

                ' Backslashes become forward slashes only after every placeholder is filled, so
                ' Windows paths inside the JSON are not read as escape sequences. Any backslash in
                ' the projection strings is changed too.
                sPipe = sPipe.Replace("\", "/")

                System.IO.File.WriteAllText(argOutPth & "\pipeline.json", sPipe)

                objProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                ' The pipeline path is quoted so that a folder with spaces stays one argument for
                ' pdal.
                objProcess.StartInfo.Arguments = "pipeline " & Chr(34) & argOutPth & "\pipeline.json" & Chr(34)

                objProcess.Start()
                objProcess.WaitForExit()

                GC.Collect()

                ' The pipeline file has a fixed name, so it is removed once pdal has exited,
                ' before the next run writes its own file into the same folder.
                DeleteFile2(argOutPth & "\pipeline.json")
            End If

        End If
        objProcess.Dispose()

        objProcess = Nothing


    End Sub

    ''' <summary>
    ''' Quick path: reads the selected boundary, requires an authority code in cboProj4, and
    ''' downloads a 2000-pixel-wide elevation TIFF and a NAIP image for the boundary's box, both in
    ''' that code's projection. It then runs TIFtoLAZ on the elevation TIFF, colorizes the resulting
    ''' LAZ with the image through pdal, and in feet mode copies the foot DEM up to the download
    ''' folder. Status is shown in labRunning and reset on each exit path after the start.
    ''' </summary>
    Private Sub GetQuickTerrain()
        Dim dsXML As DataSet
        Dim sFXML As String
        Dim lvItem As ListViewItem
        Dim sExtent As String
        Dim xMax As String, yMax As String, xMin As String, yMin As String
        Dim dEnvOut3857 As PNT2D
        Dim colPoints As New List(Of Point)
        m_env = ""

        ListView1.Items.Clear()
        labCnt.Text = "Cnt: "

        sFXML = g_rootProjects & "\" & g_Project & "\xml\" & cboXML.Text
        If System.IO.File.Exists(sFXML) = True Then
            dsXML = New DataSet
            dsXML.ReadXml(sFXML, XmlReadMode.ReadSchema)
        Else
            Exit Sub
        End If

        labRunning.Text = "Running..."
        labRunning.ForeColor = Color.Red
        Application.DoEvents()

        ' Prefix for every output name. Dots become underscores and the "shp_gse_xml" part is
        ' dropped, so "Site.shp.gse.xml" becomes "Site_" and the outputs are named
        ' "Site_dem_elv_m.tif", "Site_image.tif" and so on.
        Dim sF As String = cboXML.Text.Replace(".", "_")
        sF = sF.Replace("shp_gse_xml", "")

        Dim sProj4 As String = ""

        ' cboProj4 entries have the form "label|proj4 string". The code is the text between the
        ' first "(" and the next ")", so "UTM 13N (32613)|+proj=..." yields "32613". Text with no
        ' "|" throws here. Text with no parentheses leaves the code empty and takes the message
        ' branch below.
        sProj4 = cboProj4.Text.Split("|")(1)
        Dim sEPSG As String = ""
        Try
            sEPSG = cboProj4.Text.Split("(")(1).Split(")")(0)
        Catch ex As Exception
        End Try

        If sEPSG = "" Then
            Dim frmMsg As New frmMessage
            frmMsg.label1.Text = "Unable to find Projection Authority Code."
            frmMsg.ShowDialog()
            frmMsg.Dispose()
            frmMsg = Nothing
            labRunning.Text = "Waiting..."
            labRunning.ForeColor = Color.Black
            Exit Sub
        End If


        ' The geometry column holds XML text. The reader keeps each X value and adds a point when
        ' the matching Y arrives, so the points keep document order and each X must come before
        ' its Y. String values go into the numeric X and Y by implicit conversion.
        Dim objGeomet As Object = dsXML.Tables(1).Rows(0)("geometry")

        Dim txtReader = New XmlTextReader(New IO.MemoryStream(StrToByteArray(objGeomet)))
        Dim lstTerrain As New List(Of PNT2D)
        Dim ptEnv As New PNT2D
        Dim sX As String = ""
        Dim sY As String = ""
        'Iterate through the document.
        While (txtReader.Read())
            If txtReader.Name = "X" Then
                sX = txtReader.ReadString
            ElseIf txtReader.Name = "Y" Then
                sY = txtReader.ReadString

                ptEnv.X = sX
                ptEnv.Y = sY
                lstTerrain.Add(ptEnv)
                sX = 0
                sY = 0
            End If
        End While
        txtReader = Nothing


        'Setup geometry for bounding box
        colPoints = New List(Of Point)
        ' create polygon envelope
        Dim enCorners(lstTerrain.Count - 1) As PNT2D

        For index = 0 To lstTerrain.Count - 1
            enCorners(index).X = lstTerrain.Item(index).X
            enCorners(index).Y = lstTerrain.Item(index).Y

            colPoints.Add(New Point(enCorners(index).X, enCorners(index).Y))
        Next

        ' seal the ring
        colPoints.Add(New Point(enCorners(0).X, enCorners(0).Y))
        Dim ring As New LinearRing(colPoints)
        Dim envSpatialIn As New Polygon(ring)


        ' The box is read from the stored min and max columns, not computed from the parsed
        ' points. It is passed on unchanged as degrees, to match bboxSR=4326 in the query.
        yMin = dsXML.Tables(1).Rows(0)("miny")
        xMin = dsXML.Tables(1).Rows(0)("minx")

        yMax = dsXML.Tables(1).Rows(0)("maxy")
        xMax = dsXML.Tables(1).Rows(0)("maxx")
        sExtent = xMin & "," & yMin & "," & xMax & "," & yMax

        m_env = sExtent

        Dim sSource1 As String
        Dim sSource2 As String
        Dim sRestIn As String
        Dim sRestIn2 As String
        Dim sIOF As String

        ' Both endpoints come from settings: the 3DEP elevation service and the NAIP imagery
        ' service, each called through its exportImage operation.
        sSource1 = My.Settings.USGSElevationRoot & "3DEPElevation/ImageServer/exportImage?"
        sSource2 = My.Settings.USGSServicesRoot & "USGSNAIPImagery/ImageServer/exportImage?"

        ' bboxSR=4326 means the box is given in longitude and latitude. imageSR takes the
        ' authority code, so the returned TIFF is already in the chosen projection. The same query
        ' string is used for both services.
        sIOF = "f=image&bbox=<XMIN>,<YMIN>,<XMAX>,<YMAX>&imageSR=<OUTPRJ>&bboxSR=4326&size=<WIDTH>,<HEIGHT>&format=tiff"

        Dim dblDeltaX As Double
        Dim dblDeltaY As Double
        Dim dblXCells As Double
        Dim dblYCells As Double

        ' The string extents are subtracted by implicit numeric conversion. The height keeps the
        ' box's aspect ratio at a fixed width of 2000 pixels; for example a box 0.02 wide and 0.01
        ' high gives 2000 × 1000 pixels.
        dblDeltaX = CDbl(xMax - xMin)
        dblDeltaY = CDbl(yMax - yMin)

        dblYCells = (2000 * dblDeltaY) / dblDeltaX

        sRestIn = sSource1
        sRestIn2 = sSource2

        sIOF = sIOF.Replace("<XMIN>", xMin)
        sIOF = sIOF.Replace("<XMAX>", xMax)
        sIOF = sIOF.Replace("<YMAX>", yMax)
        sIOF = sIOF.Replace("<YMIN>", yMin)
        sIOF = sIOF.Replace("<OUTPRJ>", sEPSG)
        sIOF = sIOF.Replace("<WIDTH>", 2000)
        ' CInt rounds to the nearest whole number, with halves going to the even neighbour.
        sIOF = sIOF.Replace("<HEIGHT>", CInt(dblYCells))
        sRestIn = sRestIn & sIOF
        sRestIn2 = sRestIn2 & sIOF

        Dim sFTif As String
        Dim sFTif2 As String

        ' Outputs land directly in txtFolder. Old copies are deleted first, so a download that
        ' fails partway leaves no file from an earlier run.
        sFTif2 = txtFolder.Text & "\" & sF & "image.tif"
        sFTif = txtFolder.Text & "\" & sF & "dem_elv_m.tif"

        DeleteFile2(sFTif)
        DeleteFile2(sFTif2)

        Dim webClient As New System.Net.WebClient
        Dim sfromServer As String

        sfromServer = sRestIn
        ' TLS 1.2 is set for the whole process before the first request.
        Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12

        ' If the elevation download fails, the image download and TIFtoLAZ are skipped. If the
        ' image download fails, TIFtoLAZ is skipped. Either way the user is told and the colorize
        ' step below is skipped.
        Try
            webClient.DownloadFile(sfromServer, sFTif)
            sfromServer = sRestIn2
            webClient.DownloadFile(sfromServer, sFTif2)
            ' The elevation file name ends in "_m.tif", which TIFtoLAZ relies on: in feet mode it
            ' swaps "_m.txt" for "_ft.laz". "Site_dem_elv_m.tif" therefore leads to
            ' "Site_dem_elv_ft.laz" and then to the DEM "Site_dem_elv_ft.tif".
            TIFtoLAZ(sFTif)

        Catch ex As Exception
            webClient.Dispose()
            Dim frmMsg As New frmMessage
            frmMsg.label1.Text = "Unable to download elevation or imagery: " & ex.Message
            frmMsg.ShowDialog()
            frmMsg.Dispose()
            labRunning.Text = "Waiting..."
            labRunning.ForeColor = Color.Black
            Exit Sub
        End Try

        ' Colorize step. Its errors are swallowed, so a missing LAZ or a pdal failure only means
        ' that no file appears in imglaz\rgb. The input LAZ name follows the feet checkbox so that
        ' it matches what TIFtoLAZ produced.
        Try

            Dim sFFolder As String = txtFolder.Text & "\imglaz"
            CreateFolder(sFFolder)


            Dim sPipe As String
            sPipe = My.Resources.pdal_colorize
            Dim objProcess As New System.Diagnostics.Process()
            Dim sJSON As String

            objProcess.StartInfo.FileName = g_PDALPath & "\pdal.exe"

            Dim sLASWithExt As String = ""

            sLASWithExt = sFFolder & "\" & sF & "dem_elv_m.laz"
            If chkElevFeet.Checked = True Then
                sLASWithExt = sFFolder & "\" & sF & "dem_elv_ft.laz"
            End If
            Dim sFFolderRGB As String = sFFolder & "\rgb"
            CreateFolder(sFFolderRGB)

            sPipe = sPipe.Replace("<LAS>", sLASWithExt)
            ' The NAIP image downloaded above is the raster the colors are taken from. The output
            ' keeps the metre or foot name and adds "_rgb".
            sPipe = sPipe.Replace("<RASTER>", sFTif2)


            If chkElevFeet.Checked = True Then
                sPipe = sPipe.Replace("<OUT>", sFFolderRGB & "\" & sF & "dem_elv_ft_rgb.laz")
            Else
                sPipe = sPipe.Replace("<OUT>", sFFolderRGB & "\" & sF & "dem_elv_m_rgb.laz")
            End If

            sPipe = sPipe.Replace("\", "/")

            ' Removing a stale pipeline file first means a failed write cannot leave an older
            ' pipeline for pdal to run.
            DeleteFile2(sFFolderRGB & "\pipeline.json")

            System.IO.File.WriteAllText(sFFolderRGB & "\pipeline.json", sPipe)

            objProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            objProcess.StartInfo.Arguments = "pipeline " & Chr(34) & sFFolderRGB & "\pipeline.json" & Chr(34)

            objProcess.Start()
            objProcess.WaitForExit()
            objProcess.Close()
            objProcess.Dispose()
            objProcess = Nothing

            GC.Collect()

            DeleteFile2(sFFolderRGB & "\pipeline.json")
        Catch ex As Exception
        End Try
        ' In feet mode the foot DEM that LAZtoDEM wrote under imglaz\geotif is copied up beside
        ' the downloads, replacing any earlier copy. In metre mode the DEM stays only in geotif.
        If chkElevFeet.Checked = True Then
            Try
                Dim sFTifDir As String = txtFolder.Text & "\imglaz\geotif\" & sF & "dem_elv_ft.tif"
                If System.IO.File.Exists(sFTifDir) Then
                    DeleteFile2(txtFolder.Text & "\" & sF & "dem_elv_ft.tif")
                    System.IO.File.Copy(sFTifDir, txtFolder.Text & "\" & sF & "dem_elv_ft.tif", True)
                End If
            Catch ex As Exception

            End Try
        End If


        ' This is the success path. The catch above disposes the client itself before it exits.
        webClient.Dispose()
        webClient = Nothing


        labRunning.Text = "Waiting..."
        labRunning.ForeColor = Color.Black

    End Sub

    ''' <summary>
    ''' Sends an FTP directory-list request to a fixed USGS staging folder and reads the whole
    ''' listing into a string.
    ''' </summary>
    Private Sub FTPRequestfromUSGS()

        '!!!!Does not work - sucks''s big time. No additional data requests''!!

        Dim strTL As String

        strTL = "ftp://rockyftp.cr.usgs.gov/vdelivery/Datasets/Staged/Elevation/1m/Projects/"

        Dim myReader As IO.StreamReader
        Dim request As Net.FtpWebRequest
        Dim response As Net.FtpWebResponse = Nothing
        request = CType(Net.FtpWebRequest.Create(strTL), Net.FtpWebRequest)
        request.Method = Net.WebRequestMethods.Ftp.ListDirectory


        response = CType(request.GetResponse(), Net.FtpWebResponse)
        myReader = New IO.StreamReader(response.GetResponseStream())
        Dim txt As String = myReader.ReadToEnd()

    End Sub

    ''' <summary>
    ''' Grids a LAS or LAZ file into a GeoTIFF DEM with the pdal_dem_radius template. The cell size
    ''' and search radius both equal argXGrid, empty cells get 0, and argType picks the per-cell
    ''' statistic. Bounds come from the file header read by ReadLASHeader, and the DEM goes into a
    ''' "geotif" folder next to the input, named with an "_elv_m" or "_elv_ft" suffix that follows
    ''' the feet checkbox.
    ''' </summary>
    Friend Sub LAZtoDEM(ByVal argLAS As String, ByVal argXGrid As Double, ByVal argYGrid As Double, Optional ByVal argType As String = "min")
        Dim sFNameWithExt As String
        Dim sOutPath As String
        Dim objProcess As New System.Diagnostics.Process()
        Dim sJSON As String
        Dim indx As Integer
        Dim dEnvIn As PNT2D
        Dim dEnvOut As PNT2D
        Dim xMax As String, yMax As String, xMin As String, yMin As String
        Dim dEnvOut2 As PNT2D
        Dim dOffsetXY As Double

        Dim sPDALExe As String = g_PDALPath & "\pdal.exe"
        Dim sPDALPipe As String = My.Resources.pdal_dem_radius

        Dim sDEM As String

        GetFileName(argLAS, sFNameWithExt, sOutPath)

        ' The folder part is joined directly to "geotif", so the result is a subfolder of the
        ' input's folder only when GetFileName returns that folder with a trailing separator.
        sOutPath = sOutPath & "geotif"
        CreateFolder(sOutPath)

        Dim arrLIDARPts() As String
        Dim arrHdr() As String

        ' Header lines starting "min x y z:" and "max x y z:" give the extent. The values after
        ' the colon must be separated by single spaces, and only x and y are kept. "Min X Y Z:
        ' 500000 4400000 1500" gives X 500000 and Y 4400000.
        Dim sLas As String = ReadLASHeader(argLAS, False)
        arrHdr = sLas.Split(vbCrLf)

        Dim obj As String


        Dim t() As String
        Dim t1() As String
        Dim t2() As String


        For Each obj In arrHdr


            If obj.ToLower.Trim.StartsWith("min x y z:") Then
                t = obj.Split(":")
                t1 = t(1).Trim.Split(" ")

                dEnvIn.X = t1(0)
                dEnvIn.Y = t1(1)

            End If
            If obj.ToLower.Trim.StartsWith("max x y z:") Then
                t = obj.Split(":")
                t1 = (t(1)).Trim.Split(" ")

                dEnvOut.X = t1(0)
                dEnvOut.Y = t1(1)
            End If

        Next

        ' get buffer offset for extending bounds.
        dOffsetXY = -1 * argXGrid / 2
        dOffsetXY = -1 * argXGrid / 2

        ' Both ends of each range move by minus half a cell. With argXGrid 1 and x from 500000 to
        ' 500100, the bounds become [499999.5,500099.5], and y moves the same way.
        Dim sBound As String = "([" & dEnvIn.X + dOffsetXY & "," & dEnvOut.X + dOffsetXY & "]," & "[" & dEnvIn.Y + dOffsetXY & "," & dEnvOut.Y + dOffsetXY & "])"

        ' make path for las files
        Dim sLASPath As String

        sLASPath = sOutPath
        CreateFolder(sLASPath)

        Dim sDEMGeoTif As String = ""

        ' The DEM name is the input name with ".laz" or ".las" swapped for ".tif", ignoring case.
        ' Any other extension leaves the name empty.
        If argLAS.ToLower.EndsWith(".laz") Then
            sDEMGeoTif = sLASPath & "\" & Replace(sFNameWithExt, ".laz", ".tif", Compare:=CompareMethod.Text)

        ElseIf argLAS.ToLower.EndsWith(".las") Then
            sDEMGeoTif = sLASPath & "\" & Replace(sFNameWithExt, ".las", ".tif", Compare:=CompareMethod.Text)
        End If
        DeleteFile2(sLASPath & "\pipeline.json")
        DeleteFile2(sDEMGeoTif)
        ' The unit suffix is added only if it is not already there, so "Site_dem_elv_ft.laz" keeps
        ' the name "Site_dem_elv_ft.tif", while "n40_clip_projected.laz" becomes
        ' "n40_clip_projected_elv_m.tif" in metre mode.
        If chkElevFeet.Checked = True Then
            If sDEMGeoTif.ToLower.EndsWith("_elv_ft.tif") = False Then
                sDEMGeoTif = sDEMGeoTif.Replace(".tif", "_elv_ft.tif")
            End If

        Else
            If sDEMGeoTif.ToLower.EndsWith("_elv_m.tif") = False Then
                sDEMGeoTif = sDEMGeoTif.Replace(".tif", "_elv_m.tif")
            End If
        End If

        sPDALPipe = sPDALPipe.Replace("<LAS>", argLAS)
        sPDALPipe = sPDALPipe.Replace("<DEM>", sDEMGeoTif)
        sPDALPipe = sPDALPipe.Replace("<OUTPUT_TYPE>", argType)
        ' The Double 0.0 becomes the text "0" when it is passed to Replace.
        sPDALPipe = sPDALPipe.Replace("<NODATA>", 0.0)
        sPDALPipe = sPDALPipe.Replace("<BOUNDS>", sBound)
        sPDALPipe = sPDALPipe.Replace("<RADIUS>", argXGrid.ToString)
        sPDALPipe = sPDALPipe.Replace("\", "/")
        ' This number contains no backslash, so filling it after the slash conversion gives the
        ' same JSON.
        sPDALPipe = sPDALPipe.Replace("<RESOLUTION>", argXGrid.ToString)

        System.IO.File.WriteAllText(sLASPath & "\pipeline.json", sPDALPipe)

        'Start the child process.
        objProcess.StartInfo.FileName = sPDALExe
        objProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        objProcess.StartInfo.Arguments = "pipeline " & Chr(34) & sLASPath & "\pipeline.json" & Chr(34)


        objProcess.Start()
        objProcess.WaitForExit()

        objProcess.Dispose()
        GC.Collect()

        DeleteFile2(sLASPath & "\pipeline.json")

    End Sub

    ''' <summary>
    ''' Lists the 3DEP catalog items that intersect the boundary's box, in two stages. The first
    ''' query returns only object ids. Then one attribute query per id fills ListView1: the row text
    ''' is the item name, Name holds the download URL, and the sub-items are the centre as
    ''' "lon,lat", a source projection, the acquisition date and a product label. The JSON is parsed
    ''' as plain text, and rows without a URL or with a repeated name are removed at the end.
    ''' </summary>
    Private Sub GetDEMLAZFiles()
        Dim dsXML As DataSet
        Dim sFXML As String
        Dim lvItem As ListViewItem
        Dim sExtent As String
        Dim xMax As String, yMax As String, xMin As String, yMin As String
        Dim dEnvOut3857 As PNT2D
        Dim colPoints As New List(Of Point)
        m_env = ""

        ListView1.Items.Clear()
        labCnt.Text = "Cnt: "

        sFXML = g_rootProjects & "\" & g_Project & "\xml\" & cboXML.Text
        If System.IO.File.Exists(sFXML) = True Then
            dsXML = New DataSet
            dsXML.ReadXml(sFXML, XmlReadMode.ReadSchema)
        Else
            Exit Sub
        End If

        Dim objGeomet As Object = dsXML.Tables(1).Rows(0)("geometry")

        Dim txtReader = New XmlTextReader(New IO.MemoryStream(StrToByteArray(objGeomet)))
        Dim lstTerrain As New List(Of PNT2D)
        Dim ptEnv As New PNT2D
        Dim sX As String = ""
        Dim sY As String = ""
        'Iterate through the document.
        While (txtReader.Read())
            If txtReader.Name = "X" Then
                sX = txtReader.ReadString
            ElseIf txtReader.Name = "Y" Then
                sY = txtReader.ReadString

                ptEnv.X = sX
                ptEnv.Y = sY
                lstTerrain.Add(ptEnv)
                sX = 0
                sY = 0
            End If
        End While
        txtReader = Nothing


        'Setup geometry for bounding box
        colPoints = New List(Of Point)
        ' create polygon envelope
        Dim enCorners(lstTerrain.Count - 1) As PNT2D

        For index = 0 To lstTerrain.Count - 1
            enCorners(index).X = lstTerrain.Item(index).X
            enCorners(index).Y = lstTerrain.Item(index).Y

            colPoints.Add(New Point(enCorners(index).X, enCorners(index).Y))
        Next

        ' seal the ring
        colPoints.Add(New Point(enCorners(0).X, enCorners(0).Y))
        Dim ring As New LinearRing(colPoints)
        Dim envSpatialIn As New Polygon(ring)


        xMin = dsXML.Tables(1).Rows(0)("minx")
        yMin = dsXML.Tables(1).Rows(0)("miny")

        xMax = dsXML.Tables(1).Rows(0)("maxx")
        yMax = dsXML.Tables(1).Rows(0)("maxy")

        sExtent = xMin & "," & yMin & "," & xMax & "," & yMax

        Dim sZXML As String

        m_env = sExtent

        g_Form.Cursor = Cursors.WaitCursor

        Dim sSource As String


        Dim request As HttpWebRequest = Nothing
        Dim response As HttpWebResponse = Nothing
        ' The envelope is the same "minx,miny,maxx,maxy" text in EPSG:4326, and returnIdsOnly=true
        ' makes the reply hold just the ids.
        sSource = My.Settings.USGSElevationRoot & "3DEPElevation/ImageServer/query?where=&objectIds=&time=&geometry=+<ENV>&geometryType=esriGeometryEnvelope&inSR=4326&spatialRel=esriSpatialRelIntersects&relationParam=&outFields=*&returnGeometry=false&outSR=&returnIdsOnly=true&returnCountOnly=false&pixelSize=&orderByFields=&groupByFieldsForStatistics=&outStatistics=&returnDistinctValues=false&multidimensionalDefinition=&returnTrueCurves=false&maxAllowableOffset=&geometryPrecision=&f=pjson"
        sSource = sSource.Replace("<ENV>", sExtent)

        request = CType(WebRequest.Create(sSource), HttpWebRequest)
        response = CType(request.GetResponse(), HttpWebResponse)

        Dim reader As StreamReader = New StreamReader(response.GetResponseStream())

        Dim rawWebpage As String = reader.ReadToEnd()
        reader.Close() : response.Close()


        Dim cOID() As String

        ' The ids are whatever lies between the first "[" and the next "]", split on commas:
        ' "[12,15]" gives "12" and "15". An empty list gives one empty id, so one query still runs
        ' with no objectIds.
        cOID = rawWebpage.Split("[")(1).Split("]")(0).Split(",")

        For Each s As String In cOID

            sSource = My.Settings.USGSElevationRoot & "3DEPElevation/ImageServer/query?where=&objectIds=<OID>&time=&geometry=+<ENV>&geometryType=esriGeometryEnvelope&inSR=4326&spatialRel=esriSpatialRelIntersects&relationParam=&outFields=name,productname,url,centerx,centery,resolution_x,acquisitiondate,metadata&returnGeometry=false&outSR=&returnIdsOnly=false&returnCountOnly=false&pixelSize=&orderByFields=&groupByFieldsForStatistics=&outStatistics=&returnDistinctValues=false&multidimensionalDefinition=&returnTrueCurves=false&maxAllowableOffset=&geometryPrecision=&f=pjson"

            sSource = sSource.Replace("<ENV>", sExtent)
            sSource = sSource.Replace("<OID>", s)


            request = CType(WebRequest.Create(sSource), HttpWebRequest)
            response = CType(request.GetResponse(), HttpWebResponse)

            reader = New StreamReader(response.GetResponseStream())

            rawWebpage = reader.ReadToEnd()
            reader.Close() : response.Close()


            ' InStr is 1-based and Substring is 0-based, so the slice starts one character into
            ' "attributes". That is harmless, because only the next "{...}" block is used.
            ' Splitting it on line feeds relies on pjson putting each attribute on its own line.
            Dim iAttribStart As Integer = InStr(rawWebpage, "attributes")
            Dim strAttribs As String = rawWebpage.Substring(iAttribStart)
            Dim cfld() As String

            cfld = strAttribs.Split("{")(1).Split("}")(0).Split(vbLf)

            Dim sAcquisitionDate As String = ""
            Dim sName As String = ""
            Dim sFlds() As String


            Dim sURL As String = ""
            Dim sMetadata As String = ""

            For Each sFld In cfld

                ' The "productname" test comes first because the "name" test matches any line
                ' containing that text, so without it the product name would be taken as the item
                ' name.
                If sFld.ToLower.Contains("productname") Then


                    sFlds = sFld.Split(":")

                ElseIf sFld.ToLower.Contains("name") Then

                    sFlds = sFld.Split(":")
                    ' The value is everything after the first colon, stripped of the trailing
                    ' comma, spaces and quotes. Names that are "null" or empty, and names ending
                    ' in ".tif", add no row.
                    sName = sFlds(1).Trim(","c).Trim(Chr(34))
                    sName = sName.Trim
                    sName = sName.Trim(Chr(34))

                    If sName.ToLower.Trim <> "null" And sName.ToLower.Trim <> "" Then

                        If Not sName.ToLower.EndsWith(".tif") Then
                            lvItem = ListView1.Items.Add(sName)

                            Dim sCenterX As String = "0"
                            Dim sCenterY As String = "0"
                            Dim sResolution As String = "0"

                            ' For each accepted name, every attribute line of the same record is
                            ' scanned again to fill that row.
                            For Each f As String In cfld
                                If f.ToLower.Contains("url") Then
                                    sFlds = f.Split(":")

                                    Try
                                        sURL = sFlds(2).Trim(","c).Trim(Chr(34))
                                        sURL = sURL.Trim
                                        sURL = sURL.Trim(Chr(34))

                                        lvItem.Name = "https:" & sURL
                                    Catch ex As Exception

                                    End Try


                                End If
                                If f.ToLower.Contains("resolution_x") Then
                                    sFlds = f.Split(":")

                                    sResolution = sFlds(1).Trim(","c).Trim(Chr(34))
                                    sResolution = sResolution.Trim
                                    sResolution = sResolution.Trim(Chr(34))

                                End If
                                If f.ToLower.Contains("centerx") Then
                                    sFlds = f.Split(":")

                                    sCenterX = sFlds(1).Trim(","c).Trim(Chr(34))
                                    sCenterX = sCenterX.Trim
                                    sCenterX = sCenterX.Trim(Chr(34))

                                End If
                                If f.ToLower.Contains("centery") Then
                                    sFlds = f.Split(":")

                                    sCenterY = sFlds(1).Trim(","c).Trim(Chr(34))
                                    sCenterY = sCenterY.Trim
                                    sCenterY = sCenterY.Trim(Chr(34))

                                End If
                                If f.ToLower.Contains("metadata") Then
                                    ' Only the lower-cased metadata line is kept. Its folder path
                                    ' is tested below for a product label.
                                    sMetadata = f.ToLower
                                End If

                                If f.ToLower.Contains("acquisitiondate") Then
                                    sFlds = f.Split(":")
                                    sAcquisitionDate = sFlds(1).Trim(","c).Trim(Chr(34))
                                    sAcquisitionDate = sAcquisitionDate.Trim
                                    sAcquisitionDate = sAcquisitionDate.Trim(Chr(34))

                                    Dim objTimeXML As New clsQGISXML
                                    ' The raw acquisitiondate text is replaced by whatever
                                    ' GPSTimestampToDateTime returns, and that value is shown in
                                    ' the row.
                                    sAcquisitionDate = objTimeXML.GPSTimestampToDateTime(sAcquisitionDate)

                                    objTimeXML = Nothing
                                End If
                            Next


                            Dim pt As PNT2D

                            ' The service centre is in g_3857. The converted point is used with Y
                            ' as latitude and X as longitude to find its UTM zone.
                            pt = PROJ4toNAD83(sCenterX, sCenterY, g_3857)

                            Dim latitude As New GPS.Coordinate(pt.Y, GPS.CoordinateType.Latitude)
                            Dim longitude As New GPS.Coordinate(pt.X, GPS.CoordinateType.Longitude)
                            Dim latlon As New GPS.UTM(latitude, longitude)

                            lvItem.SubItems.Add(pt.X.ToString & "," & pt.Y.ToString)
                            Dim iZone As Integer = latlon.Zone

                            ' The string is compared to 1 by numeric conversion, so "1" and "1.0"
                            ' both pick UTM. butGetFeatures_Click later reads this column as the
                            ' tile's source projection: "UTM<zone>" or "4326".
                            If sResolution = 1 Then
                                lvItem.SubItems.Add("UTM" & iZone.ToString)
                            Else
                                lvItem.SubItems.Add("4326")
                            End If

                            lvItem.SubItems.Add(sAcquisitionDate)

                            ' The JSON text escapes backslashes, so the search strings look for a
                            ' folder named 1, 13, 19 or 1m between escaped separators. The first
                            ' match decides the label, and "unk" covers everything else.
                            If sMetadata.Contains("\\1\\") Then
                                lvItem.SubItems.Add("1")
                            ElseIf sMetadata.Contains("\\13\\") Then
                                lvItem.SubItems.Add("13")
                            ElseIf sMetadata.Contains("\\19\\") Then
                                lvItem.SubItems.Add("19")
                            ElseIf sMetadata.Contains("\\1m\\") Then
                                lvItem.SubItems.Add("1m")
                            Else
                                lvItem.SubItems.Add("unk")
                            End If
                        End If
                    End If


                End If

            Next

            Debug.WriteLine(cfld(0))

        Next

        ' Rows with no URL are collected and removed after the scan rather than inside it. For
        ' repeated names, ignoring case, the first row is kept and later ones are renamed
        ' "DELETE".
        Dim lst As New List(Of String)
        Dim deleteItems As New List(Of System.Windows.Forms.ListViewItem)

        For Each lvItem In ListView1.Items
            If lvItem.Name.ToString = "" Then

                deleteItems.Add(lvItem)

            ElseIf Not lst.IndexOf(lvItem.Text.ToLower) >= 0 Then
                lst.Add(lvItem.Text.ToLower)

            Else
                lvItem.Text = "DELETE"
            End If

        Next

        For Each lvItem In deleteItems
            ListView1.Items.Remove(lvItem)
        Next

        Dim indx As Integer

        ' remove the ones marked for deletion from the listview items
        For indx = 0 To ListView1.Items.Count - 1
            For Each lvItem In ListView1.Items
                If lvItem.Text = "DELETE" Then
                    ListView1.Items.Remove(lvItem)
                End If
            Next
        Next

        Debug.WriteLine(rawWebpage)
        labCnt.Text = "Cnt: " & ListView1.Items.Count.ToString
        g_Form.Cursor = Cursors.Default
    End Sub


    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Fills ListView1 for tile mode, which also sets the m_env extent that the download step
        ' clips with.
        GetDEMLAZFiles()
    End Sub

    Private Sub cboProj4_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboProj4.SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' Reloads the projection list from proj4_defaults.txt in the common preferences folder,
    ''' skipping blank lines, and selects the first entry. If the file is missing, the list ends up
    ''' empty, which drops the default entry added in the constructor.
    ''' </summary>
    Private Sub cboProj4_DropDown(sender As Object, e As EventArgs) Handles cboProj4.DropDown
        Dim strFile As String
        strFile = g_rootData & "\common\preferences\" & "proj4_defaults.txt"

        cboProj4.Items.Clear()
        If System.IO.File.Exists(strFile) = True Then
            Dim listTemp As String()
            listTemp = System.IO.File.ReadAllLines(strFile)
            For Each listHit As String In listTemp
                If listHit.Trim <> "" Then
                    cboProj4.Items.Add(listHit)
                End If
            Next
        End If

        If cboProj4.Items.Count > 0 Then
            cboProj4.SelectedIndex = 0
        End If

    End Sub

    Private Sub butGetFeatures_Click(sender As Object, e As EventArgs) Handles butGetFeatures.Click
        g_Form.Cursor = Cursors.WaitCursor

        Dim QQData As String
        Dim arrQQ() As String
        Dim USGSDataSet As DataSet
        Dim dscntr As Double

        If chkQuick.Checked = True Then
            If cboProj4.Text = "" Then
                g_Form.Cursor = Cursors.Default
                Exit Sub
            End If
            GetQuickTerrain()

            g_Form.Cursor = Cursors.Default
            Exit Sub
        End If


        labRunning.Text = "Running..."
        labRunning.ForeColor = Color.Red
        Application.DoEvents()

        USGSDataSet = New DataSet
        USGSDataSet.Tables.Add()

        USGSDataSet.Tables(0).Columns.Add("url")
        USGSDataSet.Tables(0).Columns.Add("tilename")
        USGSDataSet.Tables(0).Columns.Add("projection")

        Dim USGSTILESets As New DataSet
        USGSTILESets.Tables.Add()
        USGSTILESets.Tables(0).Columns.Add("url")
        USGSTILESets.Tables(0).Columns.Add("tilename")


        Dim rowItem1 As DataRow
        Dim rowItem2 As DataRow

        ' Each checked row gives the URL from Name, the tile name from Text and the source
        ' projection from sub-item 2. Sub-item 1 is "lon,lat" and has no "|", so the second part
        ' is missing there and that assignment's error is swallowed.
        For Each lvItem As ListViewItem In ListView1.CheckedItems
            rowItem1 = USGSDataSet.Tables(0).Rows.Add
            rowItem1.Item("url") = lvItem.Name
            rowItem1.Item("tilename") = lvItem.Text
            rowItem1.Item("projection") = lvItem.SubItems(2).Text

            If lvItem.SubItems.Count > 1 Then
                rowItem2 = USGSTILESets.Tables(0).Rows.Add

                Dim sTILE() As String = lvItem.SubItems(1).Text.Split("|")

                rowItem2.Item("url") = sTILE(0)
                Try
                    rowItem2.Item("tilename") = sTILE(1)
                Catch ex As Exception
                End Try
            End If

        Next

        Dim dlgUSGS As New clsDownloadUnzip

        ' Files are downloaded into txtFolder, using the url and tilename columns of the first
        ' table.
        dlgUSGS.HTTPDownload(txtFolder.Text, USGSDataSet, "url", "tilename")


        ' The unzip folder is created if needed and emptied, so it holds only this run's archives.
        ' The zips are deleted once extracted, and only the .img files are copied up to txtFolder
        ' for clipping.
        CreateFolder(txtFolder.Text & "\unzip")
        ClearFolder(txtFolder.Text & "\unzip")


        dlgUSGS.UnzipFiles(txtFolder.Text, txtFolder.Text & "\unzip")

        Dim filelist() As String
        Dim files As String

        filelist = Directory.GetFiles(txtFolder.Text, "*.zip")  'return just the zips
        For Each files In filelist
            DeleteFile2(files)
        Next

        filelist = Directory.GetFiles(txtFolder.Text & "\unzip")  'process unzipped files

        Dim s As String = ""

        Dim sEXEPath As String = ""

        For Each fle As String In filelist

            GetFileName(fle, s, sEXEPath)

            If s.ToLower.EndsWith(".img") Then
                Try
                    System.IO.File.Copy(fle, txtFolder.Text & "\" & s, True)
                Catch ex As Exception

                End Try


            End If

        Next


        Dim sEXEArgs() As String
        ' Part 1 of the selected entry, the PROJ.4 string, is the warp target for every tile.
        Dim sEXEProjection() As String = cboProj4.Text.Split("|")

        Dim sTileArgs As String = ""

        Dim objProcess As New System.Diagnostics.Process()
        Dim sUTMProj4 As String

        For Each itm As Object In USGSDataSet.Tables(0).Rows
            sTileArgs = ""

            Dim sProj4 As String = ""

            ' "4326" tiles use g_4326. Others carry "UTM<zone>", so "UTM13" becomes "13" and fills
            ' +zone=13 in a GRS80 UTM string.
            Dim sProj As String = CStr(itm("projection").ToString.ToLower)

            If sProj = "4326" Then

                sProj4 = g_4326
            Else
                sProj = itm("projection").ToString.ToLower.Replace("utm", "")
                sUTMProj4 = "+proj=utm +zone=<ZONE> +ellps=GRS80 +towgs84=0,0,0,0,0,0,0 +units=m +no_defs"
                sUTMProj4 = sUTMProj4.Replace("<ZONE>", sProj)

                sProj4 = sUTMProj4

            End If

            objProcess.StartInfo.FileName = g_PDALPath & "\gdal_translate.exe"
            Dim sFImg As String = txtFolder.Text & "\" & itm("tilename") & ".img"

            Dim sBounds() As String = m_env.Split(",")

            ' gdal_translate reads -projwin as upper-left x, upper-left y, lower-right x,
            ' lower-right y. The extent "-105.2,39.9,-105.1,40.0" therefore becomes "-105.2 40.0
            ' -105.1 39.9", read as longitude and latitude through -projwin_srs.
            Dim sProjwin As String = sBounds(0) & " " & sBounds(3) & " " & sBounds(2) & " " & sBounds(1)
            ' Tries three names in turn: "<tile>.img", then "img<tile>_1.img", then
            ' "img<tile>_13.img". If none exists, the whole run
            ' stops, the remaining tiles are skipped and IMGtoLAZ is not reached.
            If System.IO.File.Exists(sFImg) = True Then

            Else
                sFImg = txtFolder.Text & "\img" & itm("tilename") & ".img"
                sFImg = Replace(sFImg, ".img", "_1.img", Compare:=CompareMethod.Text)
                If System.IO.File.Exists(sFImg) = True Then

                Else
                    sFImg = Replace(sFImg, "_1.img", "_13.img", Compare:=CompareMethod.Text)
                    If System.IO.File.Exists(sFImg) = True Then

                    Else
                        labRunning.Text = "Waiting..."
                        labRunning.ForeColor = Color.Black
                        g_Form.Cursor = Cursors.Default
                        Exit Sub
                    End If
                End If
            End If
            ' The clip writes "<tile>_clip.tif" with nodata 0. The source .img is then deleted, so
            ' a rerun has to download the tile again.
            sTileArgs = " -projwin " & sProjwin & " -a_nodata 0.0 -projwin_srs " & Chr(34) & g_4326 & Chr(34) & " -of GTiff " & Chr(34) & sFImg & Chr(34) & " " & Chr(34) & sFImg.Replace(".img", "_clip.tif") & Chr(34)

            objProcess.StartInfo.Arguments = sTileArgs

            objProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            objProcess.Start()
            objProcess.WaitForExit()

            DeleteFile2(sFImg)

            sFImg = sFImg.Replace(".img", "_clip.tif")

            ' The same Process object is reused. The hidden window style set for the clip still
            ' applies, and only the program and arguments change.
            objProcess.StartInfo.FileName = g_PDALPath & "\gdalwarp.exe"
            ' gdalwarp reprojects from the tile's own projection into the selected one. It writes
            ' "<tile>_clip_projected.tif", the pattern IMGtoLAZ searches for, and the clip file is
            ' then deleted.
            objProcess.StartInfo.Arguments = Chr(34) & sFImg & Chr(34) & " -s_srs " & Chr(34) & sProj4 & Chr(34) & " -t_srs " & Chr(34) & sEXEProjection(1) & Chr(34) & " " & Chr(34) & sFImg.Replace("_clip.tif", "_clip_projected.tif") & Chr(34)


            objProcess.Start()
            objProcess.WaitForExit()

            DeleteFile2(sFImg)

        Next

        objProcess.Dispose()
        objProcess = Nothing

        ' Runs only after every tile has been clipped and warped. An early exit above skips it
        ' entirely.
        IMGtoLAZ()


        If chkElevFeet.Checked = True Then
            Try
                Dim sFTifDir As String = txtFolder.Text & "\imglaz\geotif"
                ' IMGtoLAZ empties imglaz\geotif before it runs, so this copies only DEMs from the
                ' current run. Failures are ignored, both per file and for the whole step.
                Dim sTifs() As String = Directory.GetFiles(sFTifDir)
                For Each t As String In sTifs
                    If t.ToLower.EndsWith("_elv_ft.tif") Then
                        Dim sFTif As String = ""
                        Dim sFPath As String = ""
                        GetFileName(t, sFTif, sFPath)
                        Try
                            DeleteFile2(txtFolder.Text & "\" & sFTif)
                            System.IO.File.Copy(t, txtFolder.Text & "\" & sFTif, True)
                        Catch ex As Exception

                        End Try
                    End If
                Next

            Catch ex As Exception
            End Try
        End If


        labRunning.Text = "Waiting..."
        labRunning.ForeColor = Color.Black

        g_Form.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Converts one elevation GeoTIFF into a LAZ and a DEM. pdal turns the raster into
    ''' comma-separated text, the rows are filtered and given a constant colour, las2las builds the
    ''' LAZ, and LAZtoDEM grids it with a cell size measured from the first two rows. The input is
    ''' rebuilt from txtFolder and the file name, so argTIF has to lie in txtFolder.
    ''' </summary>
    Private Sub TIFtoLAZ(ByVal argTIF As String)

        Dim objProcess As New System.Diagnostics.Process()

        Application.DoEvents()

        Dim sTIFPath As String = ""
        Dim sFName As String = ""
        GetFileName(argTIF, sFName, sTIFPath)


        Dim sFFolder As String = txtFolder.Text & "\imglaz"
        CreateFolder(sFFolder)

        Dim xyOffset As Double = 1
        Dim charCount As Integer = 0


        Dim IMGBound(1) As PNT2D

        Dim sPDALExe As String = g_PDALPath & "\pdal.exe"

        Dim s As String
        Dim strOut As String
        Dim sPipe As String

        Dim sTmpTxt As String
        Dim sOutLAS1 As String

        If System.IO.File.Exists(sPDALExe) Then

            objProcess.StartInfo.FileName = sPDALExe

            For Each s In {argTIF}

                sPipe = My.Resources.pdal_img_txt
                Dim sFNameWithExt As String = ""
                Dim sFPath As String = ""

                GetFileName(s, sFNameWithExt, sFPath)

                Dim sExt1 As String = ".tif"
                Dim sExt2 As String = ".txt"

                ' The text output goes to imglaz, with ".tif" replaced by ".txt" ignoring case.
                ' The text is deleted after each pass, so the skip below happens only when an
                ' earlier run stopped before that delete.
                strOut = sFFolder & "\" & Replace(sFNameWithExt, sExt1, sExt2, Compare:=CompareMethod.Text)

                If System.IO.File.Exists(strOut) = False Then ' do not reconvert or delete tiffiles

                    sPipe = sPipe.Replace("<IMG>", txtFolder.Text & "\" & sFNameWithExt)
                    sPipe = sPipe.Replace("<OUT>", strOut)

                    ' The raster is read in the projection selected in cboProj4, and the text is
                    ' written in the fixed UTM string that follows.
                    sPipe = sPipe.Replace("<PROJIN>", cboProj4.Text.Split("|")(1))

                    sPipe = sPipe.Replace("<PROJOUT>", "+proj=utm +zone=13 +datum=WGS84 +units=m +no_defs")

                    sPipe = sPipe.Replace("\", "/")

                    System.IO.File.WriteAllText(sFFolder & "\pipeline.json", sPipe)

                    objProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                    objProcess.StartInfo.Arguments = "pipeline " & Chr(34) & sFFolder & "\pipeline.json" & Chr(34)


                    objProcess.Start()
                    objProcess.WaitForExit()


                    GC.Collect()

                    DeleteFile2(sFFolder & "\pipeline.json")
                    If System.IO.File.Exists(strOut) = True Then
                        'Open file
                        Dim strNewLAS As String
                        Dim txtReader
                        Dim lineCount As Integer = 0

                        sTmpTxt = sFFolder & "\tmp.txt"
                        DeleteFile2(sTmpTxt)
                        Dim writer As TextWriter = New StreamWriter(sTmpTxt)

                        writer.WriteLine("X,Y,Z,Red,Green,Blue")

                        For Each strLine As String In IO.File.ReadLines(strOut)

                            If lineCount > 0 Then

                                Dim sFlds() As String = strLine.Split(",")

                                If Val(sFlds(2)) = 0 Then
                                ElseIf Val(sFlds(2)) >= 9999 Then
                                ElseIf Val(sFlds(2)) <= -9999 Then
                                Else
                                    If chkElevFeet.Checked = True Then
                                        ' 39.37 inches per metre divided by 12 gives feet, so 100
                                        ' m becomes 3937/12 = 328.0833, written as "328.08".
                                        sFlds(2) = Format(Val(sFlds(2)) * 39.37 / 12, "0.00")

                                        writer.WriteLine(sFlds(0) & "," & sFlds(1) & "," & sFlds(2) & ",1,1,1")
                                    Else
                                        writer.WriteLine(strLine & "," & "1,1,1")
                                    End If
                                End If

                                ' The first two data rows set the cell spacing, whether or not
                                ' they were filtered out. Rows 1 and 2 are taken to be
                                ' neighbouring raster cells, so x 500000 and 500001 at the same y
                                ' give a 1 m grid.
                                If lineCount = 1 Then
                                    IMGBound(0).X = CDbl(sFlds(0))
                                    IMGBound(0).Y = CDbl(sFlds(1))
                                    IMGBound(0).Z = CDbl(sFlds(2))
                                End If
                                If lineCount = 2 Then
                                    IMGBound(1).X = CDbl(sFlds(0))
                                    IMGBound(1).Y = CDbl(sFlds(1))
                                    IMGBound(1).Z = CDbl(sFlds(2))
                                End If

                            End If

                            lineCount += 1


                        Next

                        writer.Close()
                        writer.Dispose()
                        writer = Nothing

                        DeleteFile2(strOut)

                        Try
                            Dim objFileinfo As New System.IO.FileInfo(sTmpTxt)
                            ' A file under 1000 bytes is treated as holding no usable points and
                            ' produces no LAZ. The header line alone is far smaller than that.
                            If objFileinfo.Length < 1000 Then
                                DeleteFile2(sTmpTxt)
                            Else
                                Dim sLas2las As String = System.Windows.Forms.Application.StartupPath & "\potree\las2las.exe"
                                Dim objProcessLas2Las As Process
                                objProcessLas2Las = New System.Diagnostics.Process()
                                objProcessLas2Las.StartInfo.FileName = sLas2las

                                objProcessLas2Las.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                                If chkElevFeet.Checked = True Then
                                    ' Feet mode swaps "_m.txt" for "_ft.laz", which only changes
                                    ' names ending that way, as the quick-terrain names do.
                                    ' -iparse xyzRGB reads the six columns in the order written
                                    ' above.
                                    objProcessLas2Las.StartInfo.Arguments = "-i " & Chr(34) & sTmpTxt & Chr(34) & " -iparse xyzRGB -o " & Chr(34) & Replace(strOut, "_m.txt", "_ft.laz", Compare:=CompareMethod.Text) & Chr(34)
                                Else
                                    objProcessLas2Las.StartInfo.Arguments = "-i " & Chr(34) & sTmpTxt & Chr(34) & " -iparse xyzRGB -o " & Chr(34) & Replace(strOut, ".txt", ".laz", Compare:=CompareMethod.Text) & Chr(34)

                                End If

                                objProcessLas2Las.Start()
                                objProcessLas2Las.WaitForExit()

                                objProcessLas2Las.Dispose()
                                objProcessLas2Las = Nothing

                            End If
                        Catch ex As Exception
                        End Try

                        DeleteFile2(sTmpTxt)

                        ' get diameter of DEM; calc max array and avg array
                        xyOffset = MeasureDistance2(IMGBound)
                        If chkElevFeet.Checked = True Then
                            LAZtoDEM(Replace(strOut, "_m.txt", "_ft.laz", Compare:=CompareMethod.Text), xyOffset, xyOffset, "min")
                        Else
                            LAZtoDEM(Replace(strOut, ".txt", ".laz", Compare:=CompareMethod.Text), xyOffset, xyOffset, "min")
                        End If


                    End If

                End If


            Next

        End If

        objProcess.Dispose()
        objProcess = Nothing

    End Sub

    ''' <summary>
    ''' Does the same as TIFtoLAZ for every projected tile GeoTIFF in the download folder, keeping the original LAZ
    ''' name in feet mode.
    ''' </summary>
    Private Sub IMGtoLAZ()

        Dim objProcess As New System.Diagnostics.Process()

        Application.DoEvents()

        Dim sFFolder As String = txtFolder.Text & "\imglaz"
        CreateFolder(sFFolder)

        Dim xyOffset As Double = 1
        Dim charCount As Integer = 0


        Dim IMGBound(1) As PNT2D

        Dim sJSON As String

        Dim sPDALExe As String = g_PDALPath & "\pdal.exe"

        Dim s As String
        Dim strOut As String
        Dim sPipe As String

        Dim sTmpTxt As String
        Dim sOutLAS1 As String

        If System.IO.File.Exists(sPDALExe) Then

            objProcess.StartInfo.FileName = sPDALExe

            CreateFolder(sFFolder & "\geotif")
            ' Emptying geotif here means that the foot-DEM copy in butGetFeatures_Click sees only
            ' this run's output.
            ClearFolder(sFFolder & "\geotif")

            ' Every projected tile GeoTIFF in the download folder is converted. A .txt already
            ' present in imglaz makes that tile count as done.
            For Each s In IO.Directory.GetFiles(txtFolder.Text, "*_clip_projected.tif")

                sPipe = My.Resources.pdal_img_txt
                Dim sFNameWithExt As String = ""
                Dim sFPath As String = ""

                GetFileName(s, sFNameWithExt, sFPath)

                Dim sExt1 As String = ".tif"
                Dim sExt2 As String = ".txt"

                strOut = sFFolder & "\" & Replace(sFNameWithExt, sExt1, sExt2, Compare:=CompareMethod.Text)

                If System.IO.File.Exists(strOut) = False Then ' do not reconvert or delete tiffiles

                    sPipe = sPipe.Replace("<IMG>", txtFolder.Text & "\" & sFNameWithExt)
                    sPipe = sPipe.Replace("<OUT>", strOut)

                    sPipe = sPipe.Replace("<PROJIN>", cboProj4.Text.Split("|")(1))

                    sPipe = sPipe.Replace("<PROJOUT>", "+proj=utm +zone=13 +datum=WGS84 +units=m +no_defs")

                    sPipe = sPipe.Replace("\", "/")

                    System.IO.File.WriteAllText(sFFolder & "\pipeline.json", sPipe)

                    objProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                    objProcess.StartInfo.Arguments = "pipeline " & Chr(34) & sFFolder & "\pipeline.json" & Chr(34)


                    objProcess.Start()
                    objProcess.WaitForExit()


                    GC.Collect()

                    DeleteFile2(sFFolder & "\pipeline.json")
                    If System.IO.File.Exists(strOut) = True Then
                        'Open file
                        Dim strNewLAS As String
                        Dim txtReader
                        Dim lineCount As Integer = 0

                        sTmpTxt = sFFolder & "\tmp.txt"
                        DeleteFile2(sTmpTxt)
                        Dim writer As TextWriter = New StreamWriter(sTmpTxt)

                        writer.WriteLine("X,Y,Z,Red,Green,Blue")

                        For Each strLine As String In IO.File.ReadLines(strOut)

                            If lineCount > 0 Then

                                Dim sFlds() As String = strLine.Split(",")

                                If Val(sFlds(2)) = 0 Then
                                ElseIf Val(sFlds(2)) >= 9999 Then
                                ElseIf Val(sFlds(2)) <= -9999 Then
                                Else
                                    If chkElevFeet.Checked = True Then
                                        ' Feet mode still changes the z values, so the foot DEM's
                                        ' units come from here, even though the LAZ keeps the
                                        ' plain ".laz" name.
                                        sFlds(2) = Format(Val(sFlds(2)) * 39.37 / 12, "0.00")

                                        writer.WriteLine(sFlds(0) & "," & sFlds(1) & "," & sFlds(2) & ",1,1,1")

                                    Else
                                        writer.WriteLine(strLine & "," & "1,1,1")
                                    End If
                                End If

                                If lineCount = 1 Then
                                    IMGBound(0).X = CDbl(sFlds(0))
                                    IMGBound(0).Y = CDbl(sFlds(1))
                                    IMGBound(0).Z = CDbl(sFlds(2))
                                End If
                                If lineCount = 2 Then
                                    IMGBound(1).X = CDbl(sFlds(0))
                                    IMGBound(1).Y = CDbl(sFlds(1))
                                    IMGBound(1).Z = CDbl(sFlds(2))
                                End If

                            End If

                            lineCount += 1


                        Next

                        writer.Close()
                        writer.Dispose()
                        writer = Nothing

                        DeleteFile2(strOut)

                        ' get diameter of DEM; calc max array and avg array
                        xyOffset = MeasureDistance2(IMGBound)

                        Try
                            Dim objFileinfo As New System.IO.FileInfo(sTmpTxt)
                            If objFileinfo.Length < 1000 Then
                                DeleteFile2(sTmpTxt)
                            Else
                                Dim sLas2las As String = System.Windows.Forms.Application.StartupPath & "\potree\las2las.exe"
                                Dim objProcessLas2Las As Process
                                objProcessLas2Las = New System.Diagnostics.Process()
                                objProcessLas2Las.StartInfo.FileName = sLas2las

                                objProcessLas2Las.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                                ' Unlike TIFtoLAZ, the output is always ".txt" swapped for ".laz",
                                ' because tile names do not end in "_m".
                                objProcessLas2Las.StartInfo.Arguments = "-i " & Chr(34) & sTmpTxt & Chr(34) & " -iparse xyzRGB -o " & Chr(34) & Replace(strOut, ".txt", ".laz", Compare:=CompareMethod.Text) & Chr(34)

                                objProcessLas2Las.Start()
                                objProcessLas2Las.WaitForExit()

                                objProcessLas2Las.Dispose()
                                objProcessLas2Las = Nothing

                            End If
                        Catch ex As Exception
                        End Try



                        DeleteFile2(sTmpTxt)

                        LAZtoDEM(Replace(strOut, ".txt", ".laz", Compare:=CompareMethod.Text), xyOffset, xyOffset, "min")

                    End If

                End If


            Next

        End If

        objProcess.Dispose()
        objProcess = Nothing

    End Sub


    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.txtFolder.Text = g_rootProjects & "\" & g_Project & "\z_tools\tile_downloads"

        ' Seeding the combo with the default projection lets quick mode run before the drop-down
        ' list is ever opened, since opening it replaces the list.
        Me.cboProj4.Items.Add(g_ProjectionDefault)
        Me.cboProj4.SelectedIndex = 0
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Opens the download folder through the main form.
        g_Form.LinkFolderClick(txtFolder.Text)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        GetQuickTerrain()
    End Sub

    ''' <summary>
    ''' Quick mode does not use the listed tiles, so switching modes clears the list, and the list
    ''' and its button are available only outside quick mode.
    ''' </summary>
    Private Sub chkQuick_CheckedChanged(sender As Object, e As EventArgs) Handles chkQuick.CheckedChanged
        ListView1.Items.Clear()
        ListView1.Enabled = Not chkQuick.Checked
        Button2.Enabled = Not chkQuick.Checked

    End Sub
End Class
