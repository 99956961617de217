Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>The jobs of the tools ProcessTool hosts, each on files the test makes, behind the launch key gate.</summary>
Partial Public Class ZToolsTests

    ''' <summary>The OSGeo4W64 folder of the stand-ins in stubs/ (its bin hands gdal and ogr2ogr on to Debian's).</summary>
    Private Shared ReadOnly Property OSGeoStubs As String
        Get
            ' Climbs five folders from the runner's base directory to reach
            ' stubs\pointcloud-tools\OSGeo4W64. GetFullPath resolves the ".." parts, so txtOSGEO
            ' receives a plain absolute path. Every test that runs GDAL, ogr2ogr or pdal jobs sets
            ' frm.txtOSGEO.Text to this before hosting its tool.
            Return Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "stubs", "pointcloud-tools", "OSGeo4W64"))
        End Get
    End Property

    ''' <summary>The LAStools stand-ins where the code calls them: StartupPath\potree (StartupPath: the runner's folder).</summary>
    Private Shared Sub PlacePotreeTools()
        Dim src As String = Path.GetDirectoryName(OSGeoStubs)
        Dim dest As String = Path.Combine(Application.StartupPath, "potree")
        Directory.CreateDirectory(dest)
        ' Only files at the top of that folder are copied, not its subfolders. Overwrite True lets
        ' every test call this again on the same StartupPath without File.Copy failing on an
        ' existing file.
        For Each f In Directory.GetFiles(src)
            File.Copy(f, Path.Combine(dest, Path.GetFileName(f)), True)
        Next
    End Sub

    ''' <summary>Hosts the tool of the node key argKey in the main window the way a click in the tool tree does.</summary>
    Private Shared Function HostTool(ByVal frm As GalbeVel.frmMain, ByVal argKey As String) As Panel
        ' ProcessTool is non-public, so it is reached by reflection, with the node key as its
        ' single argument. An exception it throws arrives wrapped in TargetInvocationException.
        GetType(GalbeVel.frmMain).GetMethod("ProcessTool", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, New Object() {argKey})
        ' The hosted tool is the first control ProcessTool put into pantool. The result is Nothing
        ' when pantool is empty, and the cast throws if that first control is not a Panel.
        Return If(frm.pantool.Controls.Count = 0, Nothing, CType(frm.pantool.Controls(0), Panel))
    End Function

    ''' <summary>The tool form the main window holds (its WithEvents field of that type).</summary>
    Private Shared Function ToolForm(Of T As Form)(ByVal frm As GalbeVel.frmMain) As T
        ' VB backs each WithEvents field with a property, so the search runs over non-public
        ' instance properties whose declared type is exactly T (a subclass would not match). First
        ' throws InvalidOperationException when no such property holds a form yet, which happens
        ' when the tool was never hosted.
        Return GetType(GalbeVel.frmMain).GetProperties(BindingFlags.Instance Or BindingFlags.NonPublic).
            Where(Function(p) p.PropertyType Is GetType(T)).Select(Function(p) CType(p.GetValue(frm), T)).First(Function(f) f IsNot Nothing)
    End Function

    ''' <summary>
    ''' Controls.Find with True searches argTool and all its descendants by name. OfType keeps
    ''' controls of type T, and First throws when none match, so a renamed or retyped designer
    ''' control fails the test at this point.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(ByVal argTool As Control, ByVal argName As String) As T
        Return argTool.Controls.Find(argName, True).OfType(Of T).First
    End Function

    ''' <summary>
    ''' Clicks go through the button's PerformClick, so the job wired to it runs on the test's
    ''' thread before Click returns. A modal dialog opened by the job must be answered by an
    ''' AnswerDialog armed beforehand.
    ''' </summary>
    Private Shared Sub Click(ByVal argTool As Control, ByVal argName As String)
        Find(Of Button)(argTool, argName).PerformClick()
    End Sub

    ''' <summary>A 3 x 2 ESRI ASCII grid, lower left (1000, 2000), cells of 10.</summary>
    Private Shared Sub WriteAsc(ByVal argFile As String)
        ' Creates the parent folder first, so callers can name a file deep inside a project folder
        ' that does not exist yet.
        Directory.CreateDirectory(Path.GetDirectoryName(argFile))
        ' ASCII grid rows run from the top. Row "1 2 3" covers y 2010–2020 and row "4 5 -9999"
        ' covers y 2000–2010. Cell centres are therefore x 1005, 1015, 1025 and y 2015, 2005, with
        ' five cells holding data and the bottom-right cell NODATA.
        File.WriteAllText(argFile, "ncols 3" & vbLf & "nrows 2" & vbLf & "xllcorner 1000" & vbLf & "yllcorner 2000" & vbLf &
                          "cellsize 10" & vbLf & "NODATA_value -9999" & vbLf & "1 2 3" & vbLf & "4 5 -9999" & vbLf)
    End Sub

    Private ReadOnly Property Site As String
        Get
            ' Tests that need the project name set g_Project to "Site1" to match this folder.
            Return Path.Combine(m_Root, "Projects", "Site1")
        End Get
    End Property

    ''' <summary>
    ''' Button2 lists the files of z_tools\json\layer. Checking Items(0) picks wells.geojson, the
    ''' only file there. butGetFeatures then writes the layer into the xml subfolder beside the
    ''' input.
    ''' </summary>
    <Fact>
    Public Sub JSONtoXML_MakesALayerFromGeoJSON()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            Dim json As String = Path.Combine(Site, "z_tools", "json", "layer")
            Directory.CreateDirectory(json)
            ' The last property a web address (its value holds ":"), as a grid's tileurl.
            File.WriteAllText(Path.Combine(json, "wells.geojson"), "{""type"":""FeatureCollection"",""features"":[" &
                "{""type"":""Feature"",""properties"":{""name"":""W1"",""tileurl"":""http://tiles.example:8080/W1.zip""},""geometry"":{""type"":""Point"",""coordinates"":[-84.5,38.0]}}," &
                "{""type"":""Feature"",""properties"":{""name"":""W2"",""tileurl"":""http://tiles.example:8080/W2.zip""},""geometry"":{""type"":""Point"",""coordinates"":[-84.4,38.1]}}]}")
            Dim tool As Panel = HostTool(frm, "json_to_xml...")
            Click(tool, "Button2")
            Find(Of ListView)(tool, "ListView1").Items(0).Checked = True
            Click(tool, "butGetFeatures")
            Dim ds As New DataSet
            ' The output name keeps the whole input name, wells.geojson, and appends .shp.gse.xml.
            ' ReadSchema restores the column types written with the layer.
            ds.ReadXml(Path.Combine(json, "xml", "wells.geojson.shp.gse.xml"), XmlReadMode.ReadSchema)
            ' Table 0 holds one row per feature, in the order the features appear in the file.
            Assert.Equal({"W1", "W2"}, ds.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) r("name").ToString))
            Assert.Equal({"http://tiles.example:8080/W1.zip", "http://tiles.example:8080/W2.zip"}, ds.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) r("tileurl").ToString))
            ' Table 1 holds the layer-wide geometry type, the same place WritePointLayer puts it.
            ' ToLower lets "Point" and "point" both pass.
            Assert.Equal("point", ds.Tables(1).Rows(0)("geometrytype").ToString.ToLower)
        End Using
    End Sub

    <Fact>
    Public Sub JSONtoXML_ReadsTheFeaturesWhenABoundingBoxFollowsThem()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            Dim json As String = Path.Combine(Site, "z_tools", "json", "layer")
            Directory.CreateDirectory(json)
            ' GeoJSON lets a member such as "bbox" come after "features".
            File.WriteAllText(Path.Combine(json, "sites.geojson"), "{""type"":""FeatureCollection"",""features"":[" &
                "{""type"":""Feature"",""properties"":{""name"":""S1""},""geometry"":{""type"":""Point"",""coordinates"":[-84.5,38.0]}}]," &
                """bbox"":[-84.5,38.0,-84.5,38.0]}")
            Dim tool As Panel = HostTool(frm, "json_to_xml...")
            Click(tool, "Button2")
            Find(Of ListView)(tool, "ListView1").Items(0).Checked = True
            Click(tool, "butGetFeatures")
            Dim ds As New DataSet
            ds.ReadXml(Path.Combine(json, "xml", "sites.geojson.shp.gse.xml"), XmlReadMode.ReadSchema)
            ' Exactly one row, S1, is expected, so the trailing bbox added nothing to the feature
            ' table.
            Assert.Equal({"S1"}, ds.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) r("name").ToString))
        End Using
    End Sub

    <Fact>
    Public Sub JSONtoXML_ReportsABrokenFileAndIsReadyToRunAgain()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            Dim json As String = Path.Combine(Site, "z_tools", "json", "layer")
            Directory.CreateDirectory(json)
            ' The text breaks off right after the features array opens, so the JSON cannot be
            ' parsed.
            File.WriteAllText(Path.Combine(json, "cut.geojson"), "{""type"":""FeatureCollection"",""features"":[")
            Dim tool As Panel = HostTool(frm, "json_to_xml...")
            Click(tool, "Button2")
            Find(Of ListView)(tool, "ListView1").Items(0).Checked = True
            Dim said As String = Nothing
            ' The dialog is armed before the click because the message box is modal. The click
            ' returns only after the timer, ticking inside the dialog's message loop, has read its
            ' label and closed it.
            AnswerDialog(Of IxtaVik.frmMessage)(Sub(m)
                                                    said = m.label1.Text
                                                    m.Close()
                                                End Sub)
            Click(tool, "butGetFeatures")
            ' A shown message is enough here; its wording is not checked.
            Assert.NotNull(said)
            ' After the failure the run button is enabled again, so a second run needs no
            ' reopening of the tool.
            Assert.True(Find(Of Button)(tool, "butGetFeatures").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub UnzipFiles_UnzipsTheCheckedArchives()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            Dim downloads As String = Path.Combine(Site, "z_tools", "tile_downloads")
            Directory.CreateDirectory(Path.Combine(m_Root, "zipme"))
            File.WriteAllText(Path.Combine(m_Root, "zipme", "tile1.txt"), "1 2 3")
            Directory.CreateDirectory(downloads)
            ' CreateFromDirectory stores tile1.txt at the archive root, without the zipme folder
            ' itself. The zip lands in tile_downloads, the folder the unzip tool lists.
            IO.Compression.ZipFile.CreateFromDirectory(Path.Combine(m_Root, "zipme"), Path.Combine(downloads, "tile1.zip"))
            Dim tool As Panel = HostTool(frm, "unzip_files...")
            ' Items(0) is tile1.zip, the only file in tile_downloads.
            Find(Of ListView)(tool, "ListView1").Items(0).Checked = True
            Click(tool, "butGetFeatures")
            Assert.Equal("1 2 3", File.ReadAllText(Path.Combine(downloads, "unzipped", "tile1.txt")))
        End Using
    End Sub

    <Fact>
    Public Sub RasterConvert_MakesAnAsciiGridWithGdal()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            frm.txtOSGEO.Text = OSGeoStubs
            Dim tile As String = Path.Combine(Site, "z_tools", "tile_downloads", "dem1.asc")
            WriteAsc(tile)
            ' The GDAL command here is the gdal_translate found on the PATH. WaitForExit makes
            ' sure the .tif exists before the tool lists the folder.
            Process.Start("gdal_translate", "-q -of GTiff """ & tile & """ """ & Path.ChangeExtension(tile, ".tif") & """").WaitForExit()
            ' Removing the .asc leaves dem1.tif as the only file, so Items(0) is the raster, and
            ' the result cannot be mistaken for the input grid.
            File.Delete(tile)
            Dim tool As Panel = HostTool(frm, "raster_convert...")
            Find(Of ListView)(tool, "ListView1").Items(0).Checked = True
            Click(tool, "butGetFeatures")
            ' The output folder is whatever txtOut holds when the tool opens. The result keeps the
            ' tile's base name with an .asc extension.
            Dim asc As String = Path.Combine(Find(Of TextBox)(tool, "txtOut").Text, "dem1.asc")
            ' The second data row, 4 5 -9999, must come back unchanged. Collapsing double spaces
            ' lets it match a writer that pads values with extra blanks.
            Assert.Contains("4 5 -9999", File.ReadAllText(asc).Replace("  ", " "))
        End Using
    End Sub
    ''' <summary>Answers the next modal dialog of type T that shows (argAnswer, e.g. a click on its OK button).</summary>
    Private Shared Sub AnswerDialog(Of T As Form)(ByVal argAnswer As Action(Of T))
        ' A Windows Forms Timer ticks on the UI thread, so it keeps firing inside the modal
        ' message loop that the next click starts. Polling every 100 ms finds the dialog soon
        ' after it shows.
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                ' Only a visible form counts, so an instance that exists but is
                                ' hidden is not answered.
                                Dim dlg As T = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(f) f.Visible)
                                If dlg Is Nothing Then Exit Sub
                                ' The timer is stopped and disposed before the answer. Without
                                ' that, a later tick could answer a second dialog of the same
                                ' type, so each call answers at most one dialog.
                                tm.Stop()
                                tm.Dispose()
                                argAnswer(dlg)
                            End Sub
        ' Only a matching dialog stops the timer. A test must call this before the click that
        ' opens the dialog.
        tm.Start()
    End Sub

    ''' <summary>A point layer (x1, y1 in lon/lat) as the program writes its layers.</summary>
    Private Shared Sub WritePointLayer(ByVal argFile As String, ParamArray argPts() As Double)
        ' BuildGseXMLDataset2 takes extra fields written as name^type^length. The muid_g,
        ' geometrytype, geometry, x1 and y1 columns filled below come with the dataset it builds.
        Dim ds As DataSet = GalbeVel.modFeaturestoPointCloud.BuildGseXMLDataset2(New List(Of String) From {"name^string^50"})
        Dim tb As New GalbeVel.clsToByteArray
        ' argPts is read in X, Y pairs, so an odd count throws on the last pair's Y. For example
        ' (-84.95, 38.15, -84.75, 38.05) gives P1 and P2.
        For i As Integer = 0 To argPts.Length - 1 Step 2
            Dim pts(0) As GalbeVel.modFeaturestoPointCloud.PNT2D
            pts(0).X = argPts(i) : pts(0).Y = argPts(i + 1)
            Dim r As DataRow = ds.Tables(0).NewRow
            ' i \ 2 + 1 numbers names from 1: pair index 0 gives P1 and index 2 gives P2.
            r("name") = "P" & (i \ 2 + 1)
            r("muid_g") = Guid.NewGuid.ToString
            r("geometrytype") = "point"
            ' geometry holds PointstoXML2's text for the single point. x1 and y1 repeat the
            ' coordinates as plain columns.
            r("geometry") = tb.PointstoXML2(pts, "point")
            r("x1") = pts(0).X : r("y1") = pts(0).Y
            ds.Tables(0).Rows.Add(r)
        Next
        ' Table 1 gets one row carrying the layer's geometry type, as the program's layers do.
        Dim st As DataRow = ds.Tables(1).NewRow
        st("geometrytype") = "point"
        ds.Tables(1).Rows.Add(st)
        ' WriteSchema keeps the column types, so ReadXml with ReadSchema, as the tests use it,
        ' restores them.
        ds.WriteXml(argFile, XmlWriteMode.WriteSchema)
    End Sub

    <Fact>
    Public Sub ASCtoLAS_MakesAPointPerCellWithData()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            PlacePotreeTools()
            ' The grid goes into output_las\asc. The LAZ is expected one folder up, in output_las,
            ' named after the grid.
            WriteAsc(Path.Combine(Site, "z_tools", "output_las", "asc", "dem1.asc"))
            Dim tool As Panel = HostTool(frm, "asc_to_las...")
            Find(Of ListView)(tool, "ListView1").Items(0).Checked = True
            Click(tool, "butGetFeatures")
            ' las2las (stand-in) made the LAS from the cell centres: 5 cells hold data, the NODATA cell none.
            Dim las() As Byte = File.ReadAllBytes(Path.Combine(Site, "z_tools", "output_las", "dem1.laz"))
            ' Offset 107 is where WriteLas puts the point count. The five data cells give five
            ' points; the NODATA cell gives none.
            Assert.Equal(5UI, BitConverter.ToUInt32(las, 107))
            ' WriteLas lays out the bounds as doubles from offset 179. 187 = 179 + 8·1 is min x,
            ' the leftmost cell centre: 1000 + 10/2 = 1005.
            Assert.Equal(1005.0, BitConverter.ToDouble(las, 187), 3)   ' min x
            ' 211 = 179 + 8·4 is max z, the largest cell value, 5.
            Assert.Equal(5.0, BitConverter.ToDouble(las, 211), 3)      ' max z
        End Using
    End Sub

    <Fact>
    Public Sub KYPointElevations_ReadsEachPointFromTheLocalGrid()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            frm.txtOSGEO.Text = OSGeoStubs
            ' A grid in lon/lat: cells of 0.1 degree from (-85, 38).
            Dim dem As String = Path.Combine(Site, "z_tools", "dem", "g1.asc")
            Directory.CreateDirectory(Path.GetDirectoryName(dem))
            ' Rows run from the top. Row 101 102 103 covers y 38.1–38.2 and row 104 105 106 covers
            ' y 38.0–38.1, with columns 0.1° wide from x −85.
            File.WriteAllText(dem, "ncols 3" & vbLf & "nrows 2" & vbLf & "xllcorner -85" & vbLf & "yllcorner 38" & vbLf &
                              "cellsize 0.1" & vbLf & "NODATA_value -9999" & vbLf & "101 102 103" & vbLf & "104 105 106" & vbLf)
            ' Worked case: (−84.95, 38.15) falls in column 0 of the top row and reads 101.
            ' (−84.75, 38.05) falls in column 2 ((−84.75 + 85)/0.1 = 2.5) of the bottom row and
            ' reads 106. (−80, 30) lies outside the grid.
            WritePointLayer(Path.Combine(Site, "xml", "wells.shp.gse.xml"), -84.95, 38.15, -84.75, 38.05, -80.0, 30.0)
            Dim tool As Panel = HostTool(frm, "ky_point_elevations...")
            Dim cboXML As ComboBox = Find(Of ComboBox)(tool, "cboXML")
            ' The layer list is filled by the form's DropDown handler. It is invoked by
            ' reflection, with the combo box as sender, so "wells.shp.gse.xml" exists as an item
            ' before it is selected.
            GetType(GalbeVel.frmKYPointElev).GetMethod("cboXML_DropDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(ToolForm(Of GalbeVel.frmKYPointElev)(frm), New Object() {cboXML, EventArgs.Empty})
            cboXML.SelectedItem = "wells.shp.gse.xml"
            Find(Of ComboBox)(tool, "cboName").SelectedItem = "name"
            Dim prj As ComboBox = Find(Of ComboBox)(tool, "txtOutprojectiong")
            ' Here the entry is a bare proj4 string, without the "label | proj4" form the other
            ' tools' combo boxes use.
            prj.Items.Add("+proj=longlat +datum=NAD83 +no_defs")
            prj.SelectedIndex = prj.Items.Count - 1
            Click(tool, "butGetFeatures")
            ' Output goes to output_elev\<name up to the first dot>\<layer file name>.csv.
            Dim lines() As String = File.ReadAllLines(Path.Combine(Site, "z_tools", "output_elev", "wells", "wells.shp.gse.xml.csv"))
            ' The point off the grid is left out.
            Assert.Equal(3, lines.Length)
            ' Each row opens with a running number, x, y, the grid value and the name field.
            Assert.StartsWith("1,-84.95,38.15,101,P1,", lines(1))
            Assert.StartsWith("2,-84.75,38.05,106,P2,", lines(2))
            ' The full export carries each point's elevation too.
            Dim full() As String = File.ReadAllLines(Path.Combine(Site, "z_tools", "output_elev", "wells", "FULL_wells.shp.gse.xml.csv"))
            ' The _elev column is found by its position in the FULL_ export's header. P1's value
            ' there, with quotes trimmed, must be 101.
            Assert.Equal("101", full(1).Split(","c)(Array.IndexOf(full(0).Split(","c), "_elev")).Trim(""""c))
        End Using
    End Sub

    <Fact>
    Public Sub KYPointElevations_OpensInAProjectWithNoLocalGrids()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            ' This checks a precondition: this project has no local grid folder. Hosting must
            ' still put a panel into pantool.
            Assert.False(Directory.Exists(Path.Combine(Site, "z_tools", "dem")))
            Assert.NotNull(HostTool(frm, "ky_point_elevations..."))
        End Using
    End Sub

    <Fact>
    Public Sub ManageLayers_ExportsCSVShapefileGeoJSONAndKMLThenDeletes()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            frm.txtOSGEO.Text = OSGeoStubs
            Dim tool As Panel = HostTool(frm, "manage_layers_(xml)...")
            ' The project's roads layer is the first entry of the layer list, and the export and
            ' delete steps below act on it.
            Find(Of ListView)(tool, "ListView1").Items(0).Checked = True
            Dim said As String = Nothing
            AnswerDialog(Of IxtaVik.frmMessage)(Sub(m)
                                                    said = m.label1.Text
                                                    m.Close()
                                                End Sub)
            ' The dialog armed just above reads "Export complete." and closes. Checking said
            ' proves the export reached its end message.
            Click(tool, "Button3")
            Assert.Equal("Export complete.", said)
            ' Exports go to xml\shp-<layer name before its first dot>, one file per format.
            Dim folder As String = Path.Combine(Site, "xml", "shp-roads")
            Assert.Contains("Oak St", File.ReadAllText(Path.Combine(folder, "roads.csv")))
            Assert.True(File.Exists(Path.Combine(folder, "roads.shp")))
            Assert.Contains("LineString", File.ReadAllText(Path.Combine(folder, "roads.geojson")))
            Assert.Contains("-84.3", File.ReadAllText(Path.Combine(folder, "roads.kml")))
            ' Delete: the checked layer goes from the folder and the list.
            Click(tool, "Button1")
            ' Button1 deletes the checked layer's file from the xml folder.
            Assert.False(File.Exists(Path.Combine(Site, "xml", "roads.shp.gse.xml")))
            ' The list empties, so the list is refreshed and roads was its only entry.
            Assert.Empty(Find(Of ListView)(tool, "ListView1").Items)
        End Using
    End Sub

    ''' <summary>A LAS 1.2 file (point format 0) of argCount points on a diagonal, 1 m apart from (1000, 2000, 10).</summary>
    Private Shared Function WriteLas(ByVal argPath As String, ByVal argCount As Integer) As String
        ' h(226) gives 227 bytes, the LAS 1.2 header length. That length is also written at 94 and
        ' as the point data offset at 96, so points follow the header directly.
        Dim h(226) As Byte
        Text.Encoding.ASCII.GetBytes("LASF").CopyTo(h, 0)
        ' Bytes 24 and 25 hold the version, 1.2 here. LASVersion_To12CompressedLeavesEachFileAsLAZ
        ' rewrites byte 25 as 4 to make a 1.4 file.
        h(24) = 1 : h(25) = 2
        BitConverter.GetBytes(CUShort(227)).CopyTo(h, 94)
        BitConverter.GetBytes(227UI).CopyTo(h, 96)
        ' The record length of 20 matches what the loop writes per point: three Int32 coordinates
        ' (12 bytes) plus 8 zero bytes. Byte 104 stays 0, giving point format 0.
        BitConverter.GetBytes(CUShort(20)).CopyTo(h, 105)
        BitConverter.GetBytes(CUInt(argCount)).CopyTo(h, 107)
        For k As Integer = 0 To 2
            ' Scale 0.01 for X, Y and Z, at offsets 131, 139 and 147.
            BitConverter.GetBytes(0.01).CopyTo(h, 131 + 8 * k)
        Next
        ' The X offset is 1000 and the Y offset 2000. The Z offset at 171 stays 0.
        BitConverter.GetBytes(1000.0).CopyTo(h, 155) : BitConverter.GetBytes(2000.0).CopyTo(h, 163)
        ' max x, min x, max y, min y, max z, min z
        Dim bounds() As Double = {1000 + argCount - 1, 1000, 2000 + argCount - 1, 2000, 10, 10}
        For k As Integer = 0 To 5
            BitConverter.GetBytes(bounds(k)).CopyTo(h, 179 + 8 * k)
        Next
        Directory.CreateDirectory(Path.GetDirectoryName(argPath))
        ' File.Create replaces an existing file, so calling this again on the same path starts
        ' clean.
        Using w As New BinaryWriter(File.Create(argPath))
            w.Write(h)
            For i As Integer = 0 To argCount - 1
                ' Point i stores raw X = Y = i·100 and Z = 1000. With scale 0.01 and the offsets
                ' that gives (1000 + i, 2000 + i, 10); for example i = 3 gives (1003, 2003, 10),
                ' within the bounds above.
                w.Write(i * 100) : w.Write(i * 100) : w.Write(1000) : w.Write(New Byte(7) {})
            Next
        End Using
        ' The path is returned so a caller can read the bytes straight back and patch them.
        Return argPath
    End Function

    <Fact>
    Public Sub FilterLAS_GridSamplesEachCheckedFileWithPDAL()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            frm.txtOSGEO.Text = OSGeoStubs
            PlacePotreeTools()
            Dim folder As String = Path.Combine(Site, "z_tools", "output_las")
            WriteLas(Path.Combine(folder, "strip1.las"), 12)
            Dim tool As Panel = HostTool(frm, "filter_las...")
            ' txtFolder is set before the listing, because Button2 lists the folder it names.
            Find(Of TextBox)(tool, "txtFolder").Text = folder
            ' The header list (lasinfo): version and count.
            Click(tool, "Button2")
            Dim item As ListViewItem = Find(Of ListView)(tool, "ListView1").Items(0)
            ' The first three columns are the file name, the version from header bytes 24–25 (1.2)
            ' and the point count from offset 107 (12).
            Assert.Equal({"strip1.las", "1.2", "12"}, item.SubItems.Cast(Of ListViewItem.ListViewSubItem).Take(3).Select(Function(s) s.Text))
            item.Checked = True
            ' RadioButton5 selects this filter job; the radio buttons share one group and pick the
            ' operation butGetFeatures runs.
            Find(Of RadioButton)(tool, "RadioButton5").Checked = True
            Click(tool, "butGetFeatures")
            ' pdal's grid filter wrote the output of the pipeline the tool made.
            Dim outLas() As Byte = File.ReadAllBytes(Path.Combine(folder, "out", "strip1.las"))
            ' The output keeps the input's name under out. Its count, 12, is what WriteLas wrote.
            Assert.Equal(12UI, BitConverter.ToUInt32(outLas, 107))
        End Using
    End Sub

    <Fact>
    Public Sub FilterLAS_ClassAllWritesAFilePerClass()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            frm.txtOSGEO.Text = OSGeoStubs
            PlacePotreeTools()
            Dim folder As String = Path.Combine(Site, "z_tools", "output_las")
            WriteLas(Path.Combine(folder, "strip1.las"), 12)
            Dim tool As Panel = HostTool(frm, "filter_las...")
            Find(Of TextBox)(tool, "txtFolder").Text = folder
            Click(tool, "Button2")
            Find(Of ListView)(tool, "ListView1").Items(0).Checked = True
            Find(Of RadioButton)(tool, "RadioButton7").Checked = True
            Click(tool, "butGetFeatures")
            ' Classes 1 to 12 (pdal's stand-in keeps every point, so none is left empty).
            Assert.Equal(12, Directory.GetFiles(Path.Combine(folder, "out"), "strip1_class_*.las").Length)
        End Using
    End Sub

    <Fact>
    Public Sub PointCloudInfo_ConvertsAndMergesTheCheckedFiles()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            frm.txtOSGEO.Text = OSGeoStubs
            PlacePotreeTools()
            Dim folder As String = Path.Combine(Site, "z_tools", "output_las")
            WriteLas(Path.Combine(folder, "a.laz"), 12)
            WriteLas(Path.Combine(folder, "b.laz"), 5)
            Dim tool As Panel = HostTool(frm, "las_version...")
            Find(Of TextBox)(tool, "txtFolder").Text = folder
            Click(tool, "Button2")
            For Each item As ListViewItem In Find(Of ListView)(tool, "ListView1").Items
                item.Checked = True
            Next
            Find(Of RadioButton)(tool, "RadioButton2").Checked = True
            ' chkMerge adds a pdal merge of the converted files after the per-file las2las steps.
            Find(Of CheckBox)(tool, "chkMerge").Checked = True
            Click(tool, "butGetFeatures")
            ' las2las (to 1.4) of each checked file, then pdal's merge of the .laz files.
            Dim out As String = Path.Combine(folder, "out")
            ' Each converted file keeps its name in out, and the merge adds out_merge.laz. Sorting
            ' by name makes the comparison independent of GetFiles order.
            Assert.Equal({"a.laz", "b.laz", "out_merge.laz"}, Directory.GetFiles(out).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
            ' The merged count is the sum of the inputs: 12 + 5 = 17.
            Assert.Equal(17UI, BitConverter.ToUInt32(File.ReadAllBytes(Path.Combine(out, "out_merge.laz")), 107))
        End Using
    End Sub

    ''' <summary>LAS Version to 1.2, compressed: a 1.4 LAZ unzipped beside itself and converted, a 1.2 LAS copied, each output .las made a .laz.</summary>
    <Fact>
    Public Sub LASVersion_To12CompressedLeavesEachFileAsLAZ()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            PlacePotreeTools()
            Dim folder As String = Path.Combine(Site, "z_tools", "output_las")
            WriteLas(Path.Combine(folder, "SiteNorth.las"), 6)
            ' WriteLas returns the path, so its bytes are read back right away.
            Dim scan() As Byte = File.ReadAllBytes(WriteLas(Path.Combine(folder, "Scan14.laz"), 4))
            ' Byte 25, the minor version, becomes 4. With a .laz name the file passes as a
            ' compressed 1.4 file.
            scan(25) = 4
            File.WriteAllBytes(Path.Combine(folder, "Scan14.laz"), scan)
            Dim tool As Panel = HostTool(frm, "las_version...")
            Find(Of TextBox)(tool, "txtFolder").Text = folder
            Click(tool, "Button2")
            For Each item As ListViewItem In Find(Of ListView)(tool, "ListView1").Items
                item.Checked = True
            Next
            ' CheckBox1 is the compressed-output choice, so each output .las becomes a .laz.
            Find(Of CheckBox)(tool, "CheckBox1").Checked = True
            Click(tool, "butGetFeatures")
            Dim out As String = Path.Combine(folder, "out")
            ' Ordinal ordering keeps the expected order fixed whatever the culture's string
            ' comparison would do.
            Assert.Equal({"Scan14.laz", "SiteNorth.laz"}, Directory.GetFiles(out).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f, StringComparer.Ordinal))
            ' las2las converted the 1.4 file from the .las laszip unzipped beside it, which is gone.
            Assert.Equal(4UI, BitConverter.ToUInt32(File.ReadAllBytes(Path.Combine(out, "Scan14.laz")), 107))
            Assert.Equal(6UI, BitConverter.ToUInt32(File.ReadAllBytes(Path.Combine(out, "SiteNorth.laz")), 107))
            ' The Scan14.las that laszip unzipped beside the input no longer exists after the run.
            Assert.False(File.Exists(Path.Combine(folder, "Scan14.las")))
        End Using
    End Sub

    ''' <summary>LAS Version listing with a projection entry chosen: each file's extent, from that entry's proj4, goes into the project's index layer.</summary>
    <Fact>
    Public Sub LASVersion_ListingWithAProjectionWritesTheIndexLayer()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            frm.txtOSGEO.Text = OSGeoStubs
            PlacePotreeTools()
            ' The index layer goes to the project named here, Site1, whose folder is Site.
            GalbeVel.modFeaturestoPointCloud.g_Project = "Site1"
            Dim folder As String = Path.Combine(Site, "z_tools", "output_las")
            WriteLas(Path.Combine(folder, "SiteNorth.las"), 6)
            Dim tool As Panel = HostTool(frm, "las_version...")
            Find(Of TextBox)(tool, "txtFolder").Text = folder
            Dim cbo As ComboBox = Find(Of ComboBox)(tool, "cboProj4")
            ' Items.Add returns the new entry's index, so adding and selecting happen in one step.
            ' Entries read "label | proj4".
            cbo.SelectedIndex = cbo.Items.Add("UTM 16N | +proj=utm +zone=16 +datum=NAD83 +units=m +no_defs")
            ' Listing alone, with no run, writes the index layer.
            Click(tool, "Button2")
            Dim ds As New DataSet
            ' Single fails unless exactly one index layer file exists in gis\index.
            ds.ReadXml(Directory.GetFiles(Path.Combine(Site, "gis", "index"), "*.shp.gse.xml").Single, XmlReadMode.ReadSchema)
            ' The row's tilename is the listed file's name.
            Assert.Equal("SiteNorth.las", ds.Tables(0).Rows(0)("tilename"))
        End Using
    End Sub

    ''' <summary>Reproject of two LAS with a Z scale, with a Z shift alone, then with both: pdal reprojects each step's file (las2las adds _1 to its input's name).</summary>
    <Fact>
    Public Sub Reproject_ScalesOrShiftsTheCloudBeforeReprojecting()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            frm.txtOSGEO.Text = OSGeoStubs
            PlacePotreeTools()
            Dim folder As String = Path.Combine(Site, "z_tools", "output_las")
            WriteLas(Path.Combine(folder, "SiteNorth.las"), 5)
            WriteLas(Path.Combine(folder, "SiteSouth.las"), 5)
            Dim tool As Panel = HostTool(frm, "reproject_las...")
            Find(Of TextBox)(tool, "txtFolder").Text = folder
            Click(tool, "Button2")
            For Each item As ListViewItem In Find(Of ListView)(tool, "ListView1").Items
                item.Checked = True
            Next
            For Each name In {"cboProj4", "cboProj4Out"}
                Dim cbo As ComboBox = Find(Of ComboBox)(tool, name)
                ' Input and output projections are both WGS84 lon/lat, so the steps under test are
                ' the Z scale and shift.
                cbo.SelectedIndex = cbo.Items.Add("Geographic(4326) | +proj=longlat +datum=WGS84 +no_defs")
            Next
            ' Z times 2 (10 becomes 20), Z plus 5 (15), then Z times 2 plus 10 (30).
            For Each run In {New With {.Scale = "2", .Shift = "0", .Z = 20.0, .Out = "_1_reprj.laz"}, New With {.Scale = "1", .Shift = "5", .Z = 15.0, .Out = "_1_reprj.laz"},
                             New With {.Scale = "2", .Shift = "10", .Z = 30.0, .Out = "_1_1_reprj.laz"}}
                Find(Of TextBox)(tool, "txtScaleZ").Text = run.Scale
                Find(Of TextBox)(tool, "txtTranslateZ").Text = run.Shift
                Click(tool, "butGetFeatures")
                For Each name In {"sitenorth", "sitesouth"}
                    Dim las() As Byte = File.ReadAllBytes(Path.Combine(folder, "reproject", name & run.Out))
                    ' Every run keeps the 5 points written.
                    Assert.Equal(5UI, BitConverter.ToUInt32(las, 107))
                    ' Offset 211 is max z. The flat Z of 10 becomes 20 with scale 2, 15 with shift
                    ' 5, and 10 × 2 + 10 = 30 with both.
                    Assert.Equal(run.Z, BitConverter.ToDouble(las, 211), 3)
                Next
            Next
        End Using
    End Sub

    <Fact>
    Public Sub GravityNodeToLine_JoinsEachNodeToTheNodeItDrainsInto()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            ' Manholes MH1 -> MH2 -> MH3 (MH3 drains nowhere): name, down id, rim and invert depth.
            Dim ds As DataSet = GalbeVel.modFeaturestoPointCloud.BuildGseXMLDataset2(New List(Of String) From {"name^string^50", "down^string^50", "rim^double", "inv^double"})
            Dim tb As New GalbeVel.clsToByteArray
            For Each n In {New With {.Name = "MH1", .Down = "MH2", .X = -84.5, .Rim = 100.0, .Inv = 6.0},
                           New With {.Name = "MH2", .Down = "MH3", .X = -84.4, .Rim = 98.0, .Inv = 7.0},
                           New With {.Name = "MH3", .Down = "", .X = -84.3, .Rim = 95.0, .Inv = 8.0}}
                Dim pts(0) As GalbeVel.modFeaturestoPointCloud.PNT2D
                pts(0).X = n.X : pts(0).Y = 38.0
                Dim r As DataRow = ds.Tables(0).NewRow
                r("name") = n.Name : r("down") = n.Down : r("rim") = n.Rim : r("inv") = n.Inv
                ' muid_g is left empty here, unlike WritePointLayer's fresh GUIDs.
                r("muid_g") = "" : r("geometrytype") = "point" : r("geometry") = tb.PointstoXML2(pts, "point")
                r("x1") = n.X : r("y1") = 38.0
                ds.Tables(0).Rows.Add(r)
            Next
            Dim st As DataRow = ds.Tables(1).NewRow
            st("geometrytype") = "point"
            ds.Tables(1).Rows.Add(st)
            ' The layer is written to Site\xml with its schema, where the tool's DropDown lists
            ' layers.
            ds.WriteXml(Path.Combine(Site, "xml", "manholes.shp.gse.xml"), XmlWriteMode.WriteSchema)

            Dim tool As Panel = HostTool(frm, "gravity_node_to_line...")
            ' txtFolder names the project folder; the output goes to Site\output_gravity.
            Find(Of TextBox)(tool, "txtFolder").Text = Site
            Dim cboXML As ComboBox = Find(Of ComboBox)(tool, "cboXML")
            ' The DropDown handler fills cboXML, so it runs before the layer is selected.
            Raise(ToolForm(Of GalbeVel.frmGravityNodetoLine)(frm), "cboXML_DropDown")
            cboXML.SelectedItem = "manholes.shp.gse.xml"
            Find(Of ComboBox)(tool, "cboName").SelectedItem = "name"
            ' Each combo box maps one role (name, downstream id, surface, invert depth) to a field
            ' of the layer.
            Find(Of ComboBox)(tool, "cboDownID").SelectedItem = "down"
            Find(Of ComboBox)(tool, "cboSurface").SelectedItem = "rim"
            Find(Of ComboBox)(tool, "cboInvDepth").SelectedItem = "inv"
            Click(tool, "butGetFeatures")
            Dim lines() As String = File.ReadAllLines(Path.Combine(Site, "output_gravity", "manholes.shp.gse.xml.line.csv"))
            ' A header plus two lines. MH3 has no downstream node, so it makes no line.
            Assert.Equal(3, lines.Length)
            ' from rim, to rim, from invert (rim - depth), to invert (rim - depth + 0.1)
            Assert.StartsWith("1,MH1,MH2,100,98,94,91.1,,""", lines(1))
            ' MH2 → MH3: 98 − 7 = 91 and 95 − 8 + 0.1 = 87.1.
            Assert.StartsWith("2,MH2,MH3,98,95,91,87.1,,""", lines(2))
            ' The second line starts at MH2, whose x is −84.4, so its coordinates appear in the
            ' row.
            Assert.Contains("-84.4", lines(2))
        End Using
    End Sub

    <Fact>
    Public Sub Reproject_WarpsTheCheckedRastersWithGdal()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            frm.txtOSGEO.Text = OSGeoStubs
            Dim folder As String = Path.Combine(Site, "z_tools", "tif")
            WriteAsc(Path.Combine(folder, "dem1.asc"))
            ' -a_srs assigns WGS84. -a_ullr spreads the 3 × 2 grid over −84.6 to −84.3 and 38.2 to
            ' 38.0, in place of the corner in the ASCII header.
            Process.Start("gdal_translate", "-q -a_srs EPSG:4326 -a_ullr -84.6 38.2 -84.3 38.0 """ & Path.Combine(folder, "dem1.asc") & """ """ & Path.Combine(folder, "dem1.tif") & """").WaitForExit()
            Dim tool As Panel = HostTool(frm, "reproject_las...")
            Find(Of TextBox)(tool, "txtFolder").Text = folder
            ' radTif switches the listing from point clouds to rasters.
            Find(Of RadioButton)(tool, "radTif").Checked = True
            Click(tool, "Button2")
            ' Single fails unless exactly one item is listed. dem1.asc sits beside dem1.tif, so
            ' the raster listing takes only the .tif.
            Find(Of ListView)(tool, "ListView1").Items.Cast(Of ListViewItem).Single.Checked = True
            For Each c In {New With {.Name = "cboProj4", .Value = "Geographic(4326) | +proj=longlat +datum=WGS84 +no_defs"},
                           New With {.Name = "cboProj4Out", .Value = "Web Mercator(3857) | +proj=merc +a=6378137 +b=6378137 +lon_0=0 +k=1 +x_0=0 +y_0=0 +units=m +no_defs"}}
                Dim cbo As ComboBox = Find(Of ComboBox)(tool, c.Name)
                cbo.Items.Add(c.Value)
                ' SelectedItem is set by value, so the match is on the whole "label | proj4" text.
                cbo.SelectedItem = c.Value
            Next
            Click(tool, "butGetFeatures")
            ' gdalinfo's standard output is redirected to read its report. That needs
            ' UseShellExecute False.
            Dim info As New ProcessStartInfo("gdalinfo", """" & Path.Combine(folder, "reproject", "dem1_clip_projected.tif") & """") With {.UseShellExecute = False, .RedirectStandardOutput = True}
            Using p As Process = Process.Start(info)
                Dim text As String = p.StandardOutput.ReadToEnd
                Assert.Contains("Pseudo-Mercator", text)
                ' In spherical Web Mercator x = 6378137 × λ in radians: −84.6° × π/180 × 6378137 ≈
                ' −9417628.9, the west edge given by -a_ullr.
                Assert.Contains("Origin = (-9417628.9", text)
            End Using
        End Using
    End Sub

    ''' <summary>A polygon layer argName.shp.gse.xml of the project, as the map tool saves it (SaveBufferXML).</summary>
    Private Sub WritePolygonLayer(ByVal argName As String, ParamArray argLngLat() As Double)
        Dim pts As New List(Of GalbeVel.modFeaturestoPointCloud.PNT2D)
        For i As Integer = 0 To argLngLat.Length - 1 Step 2
            pts.Add(New GalbeVel.modFeaturestoPointCloud.PNT2D With {.X = argLngLat(i), .Y = argLngLat(i + 1)})
        Next
        ' The first point is appended again to close the ring. Three corners give four points.
        pts.Add(pts(0))
        ' frmZMap is created only for SaveBufferXML and is disposed as soon as the layer is
        ' written.
        Using map As New GalbeVel.frmZMap
            map.SaveBufferXML(pts.ToArray).WriteXml(Path.Combine(Site, "xml", argName & ".shp.gse.xml"), XmlWriteMode.WriteSchema)
        End Using
    End Sub

    <Fact>
    Public Sub UserTileDownload_FetchesAndUnzipsTheTilesCrossingThePolygon()
        ' The tile server: one zip per tile.
        Dim web As String = Path.Combine(m_Root, "web")
        For Each t In {"t1", "t2"}
            Directory.CreateDirectory(Path.Combine(m_Root, "zip_" & t))
            File.WriteAllText(Path.Combine(m_Root, "zip_" & t, t & ".laz"), "points of " & t)
            Directory.CreateDirectory(web)
            ' Each zip holds one file, t1.laz or t2.laz, whose text names its tile.
            IO.Compression.ZipFile.CreateFromDirectory(Path.Combine(m_Root, "zip_" & t), Path.Combine(web, t & ".zip"))
        Next
        ' The value ServeFolder returns is used as a URL prefix: the zip's name is appended to it
        ' for each tileurl.
        Dim server As String = ServeFolder(web)
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            ' The user's grid index: t1 crosses the project polygon, t2 lies far off.
            Dim grid As DataSet = GalbeVel.modFeaturestoPointCloud.BuildGseXMLDataset2(New List(Of String) From {"tilename^string^50", "tileurl^string^200"})
            For Each t In {New With {.Name = "t1", .X = -84.5}, New With {.Name = "t2", .X = -80.0}}
                ' Rows.Add() with no values adds a row of defaults, which is filled in below.
                Dim r As DataRow = grid.Tables(0).Rows.Add()
                r("tilename") = t.Name & ".zip" : r("tileurl") = server & t.Name & ".zip"
                ' Each tile spans 0.1° from its x and 38.0 to 38.1. t1 covers −84.5 to −84.4, and
                ' t2 covers −80 to −79.9.
                r("minx") = t.X : r("maxx") = t.X + 0.1 : r("miny") = 38.0 : r("maxy") = 38.1
            Next
            Directory.CreateDirectory(Path.Combine(m_Root, "grids", "user"))
            grid.WriteXml(Path.Combine(m_Root, "grids", "user", "tiles.shp.gse.xml"), XmlWriteMode.WriteSchema)
            ' The triangle spans −84.48 to −84.42 and 38.02 to 38.08, wholly inside t1.
            WritePolygonLayer("area", -84.48, 38.02, -84.42, 38.02, -84.45, 38.08)

            Dim tool As Panel = HostTool(frm, "user_ztile_download...")
            ' The grid is picked by its path relative to the grids folder.
            Find(Of ComboBox)(tool, "cboType").SelectedItem = "user\tiles.shp.gse.xml"
            Dim cboXML As ComboBox = Find(Of ComboBox)(tool, "cboXML")
            ' The DropDown handler fills cboXML with the project's layers before area.shp.gse.xml
            ' is picked.
            Raise(ToolForm(Of GalbeVel.frmKYZTileDownload)(frm), "cboXML_DropDown")
            cboXML.SelectedItem = "area.shp.gse.xml"
            Click(tool, "Button2")
            Dim tiles As ListView = Find(Of ListView)(tool, "ListView1")
            ' Listing keeps only tiles crossing the polygon: t1.
            Assert.Equal({"t1.zip"}, tiles.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
            tiles.Items(0).Checked = True
            Click(tool, "butGetFeatures")
            Dim downloads As String = Path.Combine(Site, "z_tools", "tile_downloads")
            Assert.Equal("points of t1", File.ReadAllText(Path.Combine(downloads, "t1.laz")))
            ' After unzipping, the zip is removed and only its content stays in tile_downloads.
            Assert.False(File.Exists(Path.Combine(downloads, "t1.zip")))
        End Using
    End Sub

    ''' <summary>Use Coarse Filter cleared: each feature of the layer is tested on its own, so the tile between two lots is left out.</summary>
    <Fact>
    Public Sub UserTileDownload_FineFilterListsTheTilesHoldingAFeature()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            Dim grid As DataSet = GalbeVel.modFeaturestoPointCloud.BuildGseXMLDataset2(New List(Of String) From {"tilename^string^50", "tileurl^string^200"})
            ' Tiles span −84.5 to −84.4, −84.4 to −84.3 and −84.3 to −84.2.
            For Each t In {New With {.Name = "t1", .X = -84.5}, New With {.Name = "t2", .X = -84.4}, New With {.Name = "t3", .X = -84.3}}
                Dim r As DataRow = grid.Tables(0).Rows.Add()
                r("tilename") = t.Name & ".zip" : r("tileurl") = "http://tiles.example/" & t.Name & ".zip"
                r("minx") = t.X : r("maxx") = t.X + 0.1 : r("miny") = 38.0 : r("maxy") = 38.1
            Next
            Directory.CreateDirectory(Path.Combine(m_Root, "grids", "user"))
            grid.WriteXml(Path.Combine(m_Root, "grids", "user", "tiles.shp.gse.xml"), XmlWriteMode.WriteSchema)
            ' Two lots, one in t1 and one in t3, the layer's extent across all three tiles.
            WritePolygonLayer("lots", -84.48, 38.02, -84.22, 38.02, -84.22, 38.08)
            Dim layer As String = Path.Combine(Site, "xml", "lots.shp.gse.xml")
            Dim lots As New DataSet
            lots.ReadXml(layer, XmlReadMode.ReadSchema)
            Dim lot2 As DataRow = lots.Tables(0).NewRow
            ' Copying ItemArray clones every field of the first lot.
            lot2.ItemArray = lots.Tables(0).Rows(0).ItemArray
            ' A fresh muid_g makes the clone a separate feature.
            lot2("muid_g") = Guid.NewGuid.ToString
            lots.Tables(0).Rows.Add(lot2)
            For i As Integer = 0 To 1
                ' Lot 0 runs from −84.48 to −84.42, inside t1, and lot 1 from −84.28 to −84.22,
                ' inside t3. Neither touches t2.
                Dim x As Double = -84.48 + 0.2 * i
                ' The new rings replace the copied geometry; the last point repeats the first to
                ' close each ring.
                lots.Tables(0).Rows(i)("geometry") = New GalbeVel.clsToByteArray().PointstoXML2({New GalbeVel.modFeaturestoPointCloud.PNT2D With {.X = x, .Y = 38.02},
                    New GalbeVel.modFeaturestoPointCloud.PNT2D With {.X = x + 0.06, .Y = 38.02}, New GalbeVel.modFeaturestoPointCloud.PNT2D With {.X = x + 0.03, .Y = 38.08},
                    New GalbeVel.modFeaturestoPointCloud.PNT2D With {.X = x, .Y = 38.02}}, "polygon")
            Next
            lots.WriteXml(layer, XmlWriteMode.WriteSchema)

            Dim tool As Panel = HostTool(frm, "user_ztile_download...")
            Find(Of ComboBox)(tool, "cboType").SelectedItem = "user\tiles.shp.gse.xml"
            ' Clearing chkCoarseFilter makes the listing test each feature's ring in place of the
            ' layer's whole extent.
            Find(Of CheckBox)(tool, "chkCoarseFilter").Checked = False
            Raise(ToolForm(Of GalbeVel.frmKYZTileDownload)(frm), "cboXML_DropDown")
            Find(Of ComboBox)(tool, "cboXML").SelectedItem = "lots.shp.gse.xml"
            Click(tool, "Button2")
            ' Only t1 and t3 hold a lot. t2 lies inside the layer's extent but under no feature.
            Assert.Equal({"t1.zip", "t3.zip"}, Find(Of ListView)(tool, "ListView1").Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
        End Using
    End Sub

    <Fact>
    Public Sub ExtractByPolygon_ClipsTheCheckedTilesWithThePolygonLayer()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            frm.txtOSGEO.Text = OSGeoStubs
            PlacePotreeTools()
            GalbeVel.modFeaturestoPointCloud.g_Project = "Site1"
            WriteLas(Path.Combine(Site, "z_tools", "tile_downloads", "tile1.las"), 8)
            WritePolygonLayer("area", -84.48, 38.02, -84.42, 38.02, -84.45, 38.08)
            Dim tool As Panel = HostTool(frm, "extract_by_polygon...")
            ' RadioButton2 selects text output, which the checks below expect.
            Find(Of RadioButton)(tool, "RadioButton2").Checked = True
            ' Button2 lists tile_downloads; tile1.las is its only file.
            Click(tool, "Button2")
            Find(Of ListView)(tool, "ListView1").Items(0).Checked = True
            Dim cboXML As ComboBox = Find(Of ComboBox)(tool, "cboXML")
            Raise(ToolForm(Of GalbeVel.frmExtractbyPolygon)(frm), "cboXML_DropDown")
            cboXML.SelectedItem = "area.shp.gse.xml"
            Dim prj As ComboBox = Find(Of ComboBox)(tool, "cboProj4")
            prj.Items.Add("Geographic(4326) | +proj=longlat +datum=WGS84 +no_defs")
            prj.SelectedIndex = prj.Items.Count - 1
            ' The run uses the checked tile, the selected layer and the WGS84 entry for the
            ' layer's coordinates.
            Click(tool, "butGetFeatures")
            ' Text output: pdal's crop pipeline wrote the points as text, las2las made the LAZ of them.
            Dim clip As String = Path.Combine(Site, "z_tools", "output_las", "tile1_clip.txt")
            ' Nine lines: the eight points plus one header line.
            Assert.Equal(9, File.ReadAllLines(clip).Length)
            ' las2las made <clip>.txt.laz from the text, with all 8 points.
            Assert.Equal(8UI, BitConverter.ToUInt32(File.ReadAllBytes(clip & ".laz"), 107))
        End Using
    End Sub

    ''' <summary>The clipped text files of two tiles (each with its X,Y,Z line) are merged into one master file: one X,Y,Z line, then every point.</summary>
    <Fact>
    Public Sub ExtractByPolygon_MergesTheClippedTilesIntoOneMasterFile()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            frm.txtOSGEO.Text = OSGeoStubs
            PlacePotreeTools()
            GalbeVel.modFeaturestoPointCloud.g_Project = "Site1"
            WriteLas(Path.Combine(Site, "z_tools", "tile_downloads", "tile1.las"), 8)
            WriteLas(Path.Combine(Site, "z_tools", "tile_downloads", "tile2.las"), 5)
            WritePolygonLayer("area", -84.48, 38.02, -84.42, 38.02, -84.45, 38.08)
            Dim tool As Panel = HostTool(frm, "extract_by_polygon...")
            Find(Of RadioButton)(tool, "RadioButton2").Checked = True
            Click(tool, "Button2")
            For Each it As ListViewItem In Find(Of ListView)(tool, "ListView1").Items
                it.Checked = True
            Next
            Raise(ToolForm(Of GalbeVel.frmExtractbyPolygon)(frm), "cboXML_DropDown")
            Find(Of ComboBox)(tool, "cboXML").SelectedItem = "area.shp.gse.xml"
            Dim prj As ComboBox = Find(Of ComboBox)(tool, "cboProj4")
            prj.Items.Add("Geographic(4326) | +proj=longlat +datum=WGS84 +no_defs")
            prj.SelectedIndex = prj.Items.Count - 1
            Click(tool, "butGetFeatures")
            ' Single fails unless exactly one master_*.txt file exists in output_las.
            Dim master() As String = File.ReadAllLines(Directory.GetFiles(Path.Combine(Site, "z_tools", "output_las"), "master_*.txt").Single)
            ' The merged file keeps one header line, "X,Y,Z", at its top.
            Assert.Equal("X,Y,Z", master(0))
            ' 8 + 5 = 13 point lines, counted as lines starting with a digit.
            Assert.Equal(13, master.Skip(1).Count(Function(l) Char.IsDigit(l(0))))
            ' 14 = 1 header + 13 points, so each tile's own header was dropped in the merge.
            Assert.Equal(14, master.Length)
        End Using
    End Sub

    <Fact>
    Public Sub PointFeaturesToLAS_PutsTheSymbolCloudAtEachFeature()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            PlacePotreeTools()
            ' This tool is pointed at m_Root\z_tools through txtFolder, not at the project under
            ' Site.
            Dim folder As String = Path.Combine(m_Root, "z_tools")
            For Each f In {"xml", "cloud_symbols", "output_las"}
                Directory.CreateDirectory(Path.Combine(folder, f))
            Next
            ' Two symbol points (offsets and colour) and a layer of three wells, two with no elevation ("" and none; no points).
            File.WriteAllText(Path.Combine(folder, "cloud_symbols", "pole.csv"), "x,y,z,r,g,b" & vbLf & "0,0,0,255,0,0" & vbLf & "0,0,1.5,255,0,0" & vbLf)
            WritePointLayer(Path.Combine(folder, "xml", "wells.shp.gse.xml"), -84.5, 38.0, -84.4, 38.1, -84.3, 38.2)
            Dim ds As New DataSet
            ds.ReadXml(Path.Combine(folder, "xml", "wells.shp.gse.xml"), XmlReadMode.ReadSchema)
            ' The elev column is added untyped, so it holds strings.
            ds.Tables(0).Columns.Add("elev")
            ds.Tables(0).Rows(0)("elev") = "250"
            ' Row 1 gets "", and row 2 keeps DBNull. Neither well yields points; only the first
            ' has an elevation.
            ds.Tables(0).Rows(1)("elev") = ""
            ds.WriteXml(Path.Combine(folder, "xml", "wells.shp.gse.xml"), XmlWriteMode.WriteSchema)

            Dim tool As Panel = HostTool(frm, "point_features_to_las...")
            Dim f2p As GalbeVel.frmFeaturestoPointClouds = ToolForm(Of GalbeVel.frmFeaturestoPointClouds)(frm)
            Find(Of TextBox)(tool, "txtFolder").Text = folder
            ' Both DropDown handlers fill their combo boxes, the layers and then the symbols,
            ' before items are picked.
            Raise(f2p, "cboXML_DropDown")
            Find(Of ComboBox)(tool, "cboXML").SelectedItem = "wells.shp.gse.xml"
            Find(Of ComboBox)(tool, "cboElev").SelectedItem = "elev"
            Raise(f2p, "cboSymbol_DropDown")
            Find(Of ComboBox)(tool, "cboSymbol").SelectedItem = "pole.csv"
            Dim prj As ComboBox = Find(Of ComboBox)(tool, "cboProj4")
            prj.Items.Add("Geographic | +proj=longlat +datum=NAD83 +no_defs")
            prj.SelectedIndex = 0
            Click(tool, "butGetFeatures")
            ' Worked case: well 1 at (−84.5, 38) with elev 250 gives z 250 + 0 and 250 + 1.5 =
            ' 251.5. Lines are tab-separated x, y, z, r, g, b.
            Assert.Equal({"-84.5" & vbTab & "38" & vbTab & "250" & vbTab & "255" & vbTab & "0" & vbTab & "0",
                          "-84.5" & vbTab & "38" & vbTab & "251.5" & vbTab & "255" & vbTab & "0" & vbTab & "0"},
                         File.ReadAllLines(Path.Combine(folder, "output_las", "wells.txt")))
            ' Two points in the text give two points in wells.laz.
            Assert.Equal(2UI, BitConverter.ToUInt32(File.ReadAllBytes(Path.Combine(folder, "output_las", "wells.laz")), 107))
        End Using
    End Sub

    <Fact>
    Public Sub ProfileSections_SamplesTheLocalGridAlongEachLine()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            ' One pipe line, its length in KY single zone feet as the program measures it.
            Dim pts(1) As GalbeVel.modFeaturestoPointCloud.PNT2D
            pts(0).X = -84.5 : pts(0).Y = 38.0 : pts(1).X = -84.49 : pts(1).Y = 38.0
            ' The conversion works on a Clone, so pts stays in lon/lat for the geometry while ky
            ' holds the feet coordinates.
            Dim ky() As GalbeVel.modFeaturestoPointCloud.PNT2D = GalbeVel.modGeometry.NAD83PointstoKYSingleZone(CType(pts.Clone, GalbeVel.modFeaturestoPointCloud.PNT2D()))
            Dim ds As DataSet = GalbeVel.modFeaturestoPointCloud.BuildGseXMLDataset2(New List(Of String) From {"name^string^50"})
            Dim r As DataRow = ds.Tables(0).Rows.Add()
            r("name") = "Pipe 1" : r("muid_g") = Guid.NewGuid.ToString : r("geometrytype") = "polyline"
            r("geometry") = New GalbeVel.clsToByteArray().PointstoXML2(pts, "polyline")
            ' gslength is the line's length as MeasureDistance2 gives it from the feet
            ' coordinates.
            r("gslength") = GalbeVel.modGeometry.MeasureDistance2(ky)
            ' Rows.Add() returns the new row, so its geometry type is set in the same statement.
            ds.Tables(1).Rows.Add()("geometrytype") = "polyline"
            ds.WriteXml(Path.Combine(Site, "xml", "pipes.shp.gse.xml"), XmlWriteMode.WriteSchema)
            ' A grid around it in the same feet, cells of 100, each column one foot higher than the last.
            Dim llx As Double = Math.Floor(ky(0).X) - 300, lly As Double = Math.Floor(ky(0).Y) - 300
            ' Columns cover the line's x span plus 300 ft on each side, in 100 ft cells.
            Dim cols As Integer = CInt(Math.Ceiling((ky(1).X - ky(0).X + 600) / 100))
            Dim grid As New Text.StringBuilder
            grid.Append("ncols " & cols & vbLf & "nrows 6" & vbLf & "xllcorner " & llx & vbLf & "yllcorner " & lly & vbLf & "cellsize 100" & vbLf)
            For row As Integer = 1 To 6
                ' Column c holds 700 + c in every row. The start, 300 to 301 ft from the left
                ' edge, falls in column 3 and reads 703.
                grid.Append(String.Join(" ", Enumerable.Range(0, cols).Select(Function(c) (700 + c).ToString)) & vbLf)
            Next
            Directory.CreateDirectory(Path.Combine(Site, "z_tools", "dem"))
            File.WriteAllText(Path.Combine(Site, "z_tools", "dem", "g1.asc"), grid.ToString)

            Dim tool As Panel = HostTool(frm, "ky_profile_and_sections...")
            Raise(ToolForm(Of GalbeVel.frmProfileSection)(frm), "cboXML_DropDown")
            Find(Of ComboBox)(tool, "cboXML").SelectedItem = "pipes.shp.gse.xml"
            Find(Of ComboBox)(tool, "cboName").SelectedItem = "name"
            ' Preview (one root per line, 20 stations apart at most), check them all, then process.
            Find(Of TextBox)(tool, "txtMaxPts").Text = "20"
            Find(Of TextBox)(tool, "txtMinDist").Text = "1"
            ' butPreview builds the preview, Button3 checks all of it, and butGetFeatures runs the
            ' job, in that order.
            Click(tool, "butPreview")
            Click(tool, "Button3")
            Click(tool, "butGetFeatures")
            ' Output goes to output_profile\<layer name>\<feature name, space replaced by _>.csv.
            Dim lines() As String = File.ReadAllLines(Path.Combine(Site, "z_tools", "output_profile", "pipes", "Pipe_1.csv"))
            Assert.Equal("sta,elev,x,y", lines(0))
            ' Stations every twentieth of the line from 0, each with the grid value under it (the end point last).
            Assert.InRange(lines.Length, 22, 23)
            Assert.StartsWith("0,703,", lines(1))
            ' Stations are evenly spaced from 0: the last equals the first plus (count − 1) × the
            ' second station.
            Assert.Equal(Val(lines(1).Split(","c)(0)) + (lines.Length - 2) * Val(lines(2).Split(","c)(0)), Val(lines.Last.Split(","c)(0)), 3)
            ' The end reads column 3 plus the whole hundreds of feet covered, checked to the
            ' nearest unit.
            Assert.Equal(703 + Math.Floor((ky(1).X - ky(0).X) / 100), Val(lines.Last.Split(","c)(1)), 0)
        End Using
    End Sub

    ''' <summary>A project without a z_tools\dem folder: the profile tool still opens, Local DEMs checked, the cursor back to normal.</summary>
    <Fact>
    Public Sub ProfileSections_OpensForAProjectWithoutLocalGrids()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            Dim tool As Panel = HostTool(frm, "ky_profile_and_sections...")
            ' Local DEMs is still checked, and the cursor is back to Default after opening.
            Assert.True(Find(Of CheckBox)(tool, "chkUseLocalDems").Checked)
            Assert.Equal(Cursors.Default, frm.Cursor)
        End Using
    End Sub

    <Fact>
    Public Sub ManageLayers_TMSTilesBecomeXYZTiles()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            ' A TMS tile folder: zoom 3, column 4, row 2 (counted from the bottom).
            Dim tms As String = Path.Combine(Site, "tiles", "ortho")
            Directory.CreateDirectory(Path.Combine(tms, "3", "4"))
            ' The tile is written at zoom 3, column 4, row 2.
            File.WriteAllText(Path.Combine(tms, "3", "4", "2.png"), "tile")
            Dim tool As Panel = HostTool(frm, "manage_layers_(xml)...")
            ' The folder is given with forward slashes; the result is compared with backslashes
            ' below.
            Find(Of ComboBox)(tool, "txtXYZTiles").Text = tms.Replace("\", "/")
            ' The confirming dialog is answered with its Button2, armed before the click that
            ' opens it.
            AnswerDialog(Of IxtaVik.frmMessage)(Sub(m) m.Button2.PerformClick())
            Click(tool, "Button5")
            ' XYZ counts rows from the top: 2^3 - 2 - 1 = 5. The tool now points at the new folder.
            Dim xyz As String = Path.Combine(Site, "tiles", "ortho_xyz")
            Assert.Equal("tile", File.ReadAllText(Path.Combine(xyz, "3", "4", "5.png")))
            ' tms_to_xyz.txt is written into the new folder alongside the tiles.
            Assert.True(File.Exists(Path.Combine(xyz, "tms_to_xyz.txt")))
            Assert.Equal(xyz, Find(Of ComboBox)(tool, "txtXYZTiles").Text)
            ' Closing the tool keeps the tile source for the project.
            HostTool(frm, "xml_to_csv...")
            ' The file holds the new folder's path, the one the tool now points at.
            Assert.Equal(xyz, File.ReadAllText(Path.Combine(Site, "xml", "xyz_tile_source.txt")))
        End Using
    End Sub

    <Fact>
    Public Sub HeightAboveGround_WritesAHagCloudPerCheckedFile()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            frm.txtOSGEO.Text = OSGeoStubs
            PlacePotreeTools()
            Dim folder As String = Path.Combine(Site, "z_tools", "output_las")
            ' The mixed-case name Tile01 checks that the output name comes out lower case.
            WriteLas(Path.Combine(folder, "Tile01.las"), 6)
            Dim tool As Panel = HostTool(frm, "height_above_ground...")
            Find(Of TextBox)(tool, "txtFolder").Text = folder
            Click(tool, "Button2")
            Find(Of ListView)(tool, "ListView1").Items(0).Checked = True
            Click(tool, "butGetFeatures")
            ' pdal's height-above-ground pipeline: always LAZ, the name lower case.
            Assert.Equal(6UI, BitConverter.ToUInt32(File.ReadAllBytes(Path.Combine(folder, "hag", "tile01_hag.laz")), 107))
            ' The pipeline.json written for pdal is gone after the run.
            Assert.False(File.Exists(Path.Combine(folder, "hag", "pipeline.json")))
        End Using
    End Sub

    <Fact>
    Public Sub CreatePlane_MakesAFlatCloudAlongEachLine()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            frm.txtOSGEO.Text = OSGeoStubs
            PlacePotreeTools()
            GalbeVel.modFeaturestoPointCloud.g_Project = "Site1"
            Dim tool As Panel = HostTool(frm, "create_plane...")
            Dim plane As GalbeVel.frmPlane = ToolForm(Of GalbeVel.frmPlane)(frm)
            Raise(plane, "cboXML_DropDown")
            ' roads.shp.gse.xml is the project's line layer.
            Find(Of ComboBox)(tool, "cboXML").SelectedItem = "roads.shp.gse.xml"
            Find(Of TextBox)(tool, "txtGrid").Text = "1000"
            ' txtGrid sets the spacing (1000) and TextBox1 the Z (100). Both appear in the run
            ' folder's name, roads_1000_100.
            Find(Of TextBox)(tool, "TextBox1").Text = "100"
            Click(tool, "butGetFeatures")
            ' Each line: points every 1000 ft in KY single zone at Z 100 (las2las), then all merged (pdal).
            Dim run As String = Path.Combine(Site, "planes", "roads_1000_100")
            ' Each line's file name carries its number after the grid and Z values, here 0000001
            ' and 0000002.
            Dim line1() As Byte = File.ReadAllBytes(Path.Combine(run, "roads_1000_10000001_line.laz"))
            Dim line2() As Byte = File.ReadAllBytes(Path.Combine(run, "roads_1000_10000002_line.laz"))
            ' The count is checked within a range, 40 to 60 points, in place of an exact figure.
            Assert.InRange(BitConverter.ToUInt32(line1, 107), 40UI, 60UI)
            Assert.Equal(100.0, BitConverter.ToDouble(line1, 211), 3)
            ' Min z at 219 (179 + 8·5) equals max z at 211: every point sits at Z 100.
            Assert.Equal(100.0, BitConverter.ToDouble(line1, 219), 3)
            Dim merged() As Byte = File.ReadAllBytes(Path.Combine(run, "roads_1000_100_merge.laz"))
            ' The merge holds exactly the points of both lines.
            Assert.Equal(BitConverter.ToUInt32(line1, 107) + BitConverter.ToUInt32(line2, 107), BitConverter.ToUInt32(merged, 107))
        End Using
    End Sub

    ''' <summary>A QGIS export (.qgis.xml) of one feature "Lot 1": its field list, then the record.</summary>
    Private Shared Sub WriteQgisLayer(ByVal argFile As String, ByVal argGeometry As String)
        Directory.CreateDirectory(Path.GetDirectoryName(argFile))
        ' The first line lists the field as name, type and length; the GsLayer record follows with
        ' the feature's values and geometry.
        File.WriteAllText(argFile, "<element name:name><type:String><length:50>" & vbLf & "<GsLayer><name>Lot 1</name>" & argGeometry & "</GsLayer>")
    End Sub

    ''' <summary>A QGIS export whose extension is not all lower case becomes a layer of the list in place of the export.</summary>
    <Fact>
    Public Sub CreatePlane_ConvertsAQGISExportOfAnyCase()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            GalbeVel.modFeaturestoPointCloud.g_Project = "Site1"
            ' The extension is written Qgis.xml, with capitals, so it only matches when compared
            ' without regard to case.
            WriteQgisLayer(Path.Combine(Site, "xml", "Lots.Qgis.xml"), "<geometrytype>polygon</geometrytype><xy>POLYGON((-84.5 38.0, -84.4 38.0, -84.45 38.1, -84.5 38.0))</xy>")
            Dim tool As Panel = HostTool(frm, "create_plane...")
            Raise(ToolForm(Of GalbeVel.frmPlane)(frm), "cboXML_DropDown")
            ' The DropDown converts the export, and the converted layer appears in the list under
            ' the export's base name.
            Assert.Contains("Lots.shp.gse.xml", Find(Of ComboBox)(tool, "cboXML").Items.Cast(Of String))
            Dim ds As New DataSet
            ds.ReadXml(Path.Combine(Site, "xml", "Lots.shp.gse.xml"), XmlReadMode.ReadSchema)
            Assert.Equal("Lot 1", ds.Tables(0).Rows(0)("name"))
            ' The export itself is removed once converted.
            Assert.False(File.Exists(Path.Combine(Site, "xml", "Lots.Qgis.xml")))
        End Using
    End Sub

    ''' <summary>Colorize: each tile by the raster of its name beside it, then by the NAIP raster the listing fetches for it.</summary>
    <Fact>
    Public Sub Colorize_ColorsEachTileFromTheRasterOfItsName()
        ' The national NAIP service: its exportImage answer is a GeoTIFF.
        Dim web As String = Path.Combine(m_Root, "web", "USGSNAIPImagery", "ImageServer")
        WriteAsc(Path.Combine(m_Root, "naip.asc"))
        Directory.CreateDirectory(web)
        ' gdal_translate writes the GeoTIFF under the bare name exportImage, the path the served
        ' folder answers with.
        Process.Start("gdal_translate", "-q """ & Path.Combine(m_Root, "naip.asc") & """ """ & Path.Combine(web, "exportImage") & """").WaitForExit()
        Dim keep As String = GalbeVel.My.Settings.USGSServicesRoot
        ' The setting is pointed at the local server for this test. The Finally below restores it
        ' so later tests see the original value.
        GalbeVel.My.Settings.USGSServicesRoot = ServeFolder(Path.Combine(m_Root, "web"))
        Try
            Using frm As GalbeVel.frmMain = NewMainBehindGate()
                frm.txtOSGEO.Text = OSGeoStubs
                PlacePotreeTools()
                Dim folder As String = Path.Combine(Site, "z_tools", "tile_downloads")
                WriteLas(Path.Combine(folder, "Tile1.las"), 7)
                WriteLas(Path.Combine(folder, "Tile2.las"), 3)
                ' Only Tile1 gets a raster of its own name beside it; Tile2 has none.
                WriteAsc(Path.Combine(folder, "Tile1.asc"))
                Process.Start("gdal_translate", "-q """ & Path.Combine(folder, "Tile1.asc") & """ """ & Path.Combine(folder, "Tile1.tif") & """").WaitForExit()
                Dim tool As Panel = HostTool(frm, "colorize_lidar...")
                ' The folder as the folder picker sets it.
                Find(Of TextBox)(tool, "txtFolder").Text = folder
                ' txtOut is given as folder & "\rgb", a backslash path, and the folder is created
                ' before the run.
                Find(Of TextBox)(tool, "txtOut").Text = folder & "\rgb"
                Directory.CreateDirectory(Path.Combine(folder, "rgb"))
                Click(tool, "Button2")
                Dim tiles As ListView = Find(Of ListView)(tool, "ListView1")
                ' Column 5 of the listing shows the matched raster's name, or "Not Found".
                ' Ordering by file name makes Tile1 first.
                Assert.Equal({"Tile1.tif", "Not Found"}, tiles.Items.Cast(Of ListViewItem).OrderBy(Function(i) i.Text).Select(Function(i) i.SubItems(5).Text))
                tiles.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "Tile1.las").Checked = True
                Click(tool, "butGetFeatures")
                ' pdal's colorization pipeline wrote the coloured tile.
                Assert.Equal(7UI, BitConverter.ToUInt32(File.ReadAllBytes(Path.Combine(folder, "rgb", "tile1_rgb.las")), 107))

                ' NAIP from the national server in a chosen projection: listing fetches each tile's raster under its name.
                Find(Of RadioButton)(tool, "chkNAIP").Checked = True
                Find(Of ComboBox)(tool, "cboState").SelectedIndex = 0
                Dim prj As ComboBox = Find(Of ComboBox)(tool, "cboProj4")
                prj.SelectedIndex = prj.Items.Add("Web Mercator(3857) | +proj=merc +a=6378137 +b=6378137 +lon_0=0 +k=1 +x_0=0 +y_0=0 +units=m +no_defs")
                Click(tool, "Button2")
                ' The second listing fetched Tile2.tif from the service, so both tiles now have a
                ' raster of their name.
                Assert.Equal({"Tile1.tif", "Tile2.tif"}, tiles.Items.Cast(Of ListViewItem).OrderBy(Function(i) i.Text).Select(Function(i) i.SubItems(5).Text))
                tiles.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "Tile2.las").Checked = True
                Click(tool, "butGetFeatures")
                ' The coloured Tile2 holds its 3 points.
                Assert.Equal(3UI, BitConverter.ToUInt32(File.ReadAllBytes(Path.Combine(folder, "rgb", "tile2_rgb.las")), 107))
            End Using
        Finally
            ' Restored in Finally, so a failing assertion still leaves the setting as it was.
            GalbeVel.My.Settings.USGSServicesRoot = keep
        End Try
    End Sub

    <Fact>
    Public Sub Colorize_ClipLeavesTheColoredTilesInPlace()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            Dim folder As String = Path.Combine(Site, "z_tools", "tile_downloads")
            ' Only the coloured tile exists; no source tiles are present.
            WriteLas(Path.Combine(folder, "rgb", "tile1_rgb.las"), 7)
            Dim tool As Panel = HostTool(frm, "colorize_lidar...")
            Find(Of TextBox)(tool, "txtFolder").Text = folder
            Find(Of TextBox)(tool, "txtOut").Text = folder & "\rgb"
            ' The clip's layer is one this machine lacks, so the clip stops there.
            Try
                ' The handler is called by reflection, so its exception arrives as
                ' TargetInvocationException, which is caught and ignored.
                Raise(ToolForm(Of GalbeVel.frmPDALColor)(frm), "Button3_Click")
            Catch ex As TargetInvocationException
            End Try
            ' The clip stopped, and the coloured tile is still in place.
            Assert.True(File.Exists(Path.Combine(folder, "rgb", "tile1_rgb.las")))
        End Using
    End Sub

    <Fact>
    Public Sub Colorize_ConvertsAQGISPointExportOfAnyCase()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            Dim folder As String = Path.Combine(Site, "z_tools", "tile_downloads")
            ' The mixed-case extension Qgis.xml checks the case-insensitive match.
            WriteQgisLayer(Path.Combine(folder, "Wells.Qgis.xml"), "<geometrytype>point</geometrytype><x1>-84.5</x1><y1>38.0</y1>")
            Dim tool As Panel = HostTool(frm, "colorize_lidar...")
            Find(Of TextBox)(tool, "txtFolder").Text = folder
            Raise(ToolForm(Of GalbeVel.frmPDALColor)(frm), "cboXML_DropDown")
            ' The converted layer is the only entry in cboXML.
            Assert.Equal({"Wells.shp.gse.xml"}, Find(Of ComboBox)(tool, "cboXML").Items.Cast(Of String))
            ' The folder holds only the converted layer; the export was removed.
            Assert.Equal({"Wells.shp.gse.xml"}, Directory.GetFiles(folder).Select(Function(f) Path.GetFileName(f)))
        End Using
    End Sub

    <Fact>
    Public Sub ManageLayers_ImportsALayerPickedFromTheImportFolder()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            GalbeVel.modFeaturestoPointCloud.g_Project = "Site1"
            Dim import As String = Path.Combine(Site, "z_tools", "layer_json")
            Directory.CreateDirectory(import)
            WritePointLayer(Path.Combine(import, "wells.shp.gse.xml"), -84.5, 38.0)
            Dim tool As Panel = HostTool(frm, "manage_layers_(xml)...")
            ' Add: where from (the Z-Tools layer json folder), then the file in the open dialog.
            AnswerDialog(Of GalbeVel.frmImportFolders)(Sub(dlg)
                                                          dlg.RadioButton3.Checked = True
                                                          dlg.butOK.PerformClick()
                                                      End Sub)
            ' A second timer answers the open-file dialog, found by its class name "DialogForm".
            Dim pick As New Timer With {.Interval = 100}
            AddHandler pick.Tick, Sub()
                                      Dim open As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso f.GetType.Name = "DialogForm")
                                      If open Is Nothing Then Exit Sub
                                      pick.Stop()
                                      ' The dialog's empty combo box is the file name field; the
                                      ' full path goes there and Open is pressed.
                                      open.Controls.OfType(Of ComboBox).First(Function(c) c.Text = "").Text = Path.Combine(import, "wells.shp.gse.xml")
                                      open.Controls.OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick()
                                  End Sub
            pick.Start()
            Click(tool, "Button2")
            ' Click returns only after both dialogs are closed, so the timer can be disposed here.
            pick.Dispose()
            Assert.True(File.Exists(Path.Combine(Site, "xml", "wells.shp.gse.xml")))
            ' The imported layer appears in the list under its own file name.
            Assert.Contains("wells.shp.gse.xml", Find(Of ListView)(tool, "ListView1").Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
        End Using
    End Sub

    <Fact>
    Public Sub ManageLayers_ConvertsAQGISExportWhoseExtensionIsInCapitals()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            GalbeVel.modFeaturestoPointCloud.g_Project = "Site1"
            ' The extension is all capitals, QGIS.xml, and the layer is written straight into the
            ' project's xml folder.
            File.WriteAllText(Path.Combine(Site, "xml", "Wells.QGIS.xml"), "<GsLayer><geometrytype>point</geometrytype><x1>-84.5</x1><y1>38</y1></GsLayer>")
            Dim tool As Panel = HostTool(frm, "manage_layers_(xml)...")
            ' The conversion runs when the tool opens; no click is needed.
            Assert.Contains("Wells.shp.gse.xml", Find(Of ListView)(tool, "ListView1").Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
            Assert.True(File.Exists(Path.Combine(Site, "xml", "Wells.shp.gse.xml")))
        End Using
    End Sub

    <Fact>
    Public Sub USGSDEM_QuickTerrainMakesAColoredCloudOfThePolygonExtent()
        ' The elevation and imagery services: exportImage answers with a 30 x 30 GeoTIFF (elevations 200 to 229).
        Dim web As String = Path.Combine(m_Root, "web")
        Dim grid As New Text.StringBuilder("ncols 30" & vbLf & "nrows 30" & vbLf & "xllcorner 0" & vbLf & "yllcorner 0" & vbLf & "cellsize 10" & vbLf)
        For r As Integer = 0 To 29
            ' Each row runs 200 to 229 from left to right, so the 900 cells have a maximum of 229.
            grid.Append(String.Join(" ", Enumerable.Range(200, 30)) & vbLf)
        Next
        Directory.CreateDirectory(m_Root)
        File.WriteAllText(Path.Combine(m_Root, "dem.asc"), grid.ToString)
        For Each svc In {"3DEPElevation", "USGSNAIPImagery"}
            Directory.CreateDirectory(Path.Combine(web, svc, "ImageServer"))
            ' Both services answer with the same GeoTIFF, tagged EPSG:3857.
            Process.Start("gdal_translate", "-q -of GTiff -a_srs EPSG:3857 """ & Path.Combine(m_Root, "dem.asc") & """ """ & Path.Combine(web, svc, "ImageServer", "exportImage") & """").WaitForExit()
        Next
        Dim server As String = ServeFolder(web)
        ' Both settings are kept and restored in Finally, so later tests see their original
        ' values.
        Dim keep() As String = {GalbeVel.My.Settings.USGSElevationRoot, GalbeVel.My.Settings.USGSServicesRoot}
        GalbeVel.My.Settings.USGSElevationRoot = server
        GalbeVel.My.Settings.USGSServicesRoot = server
        Try
            Using frm As GalbeVel.frmMain = NewMainBehindGate()
                frm.txtOSGEO.Text = OSGeoStubs
                PlacePotreeTools()
                GalbeVel.modFeaturestoPointCloud.g_Project = "Site1"
                ' The layer is named Area with a capital letter; output names start with it.
                WritePolygonLayer("Area", -84.48, 38.02, -84.42, 38.02, -84.45, 38.08)
                Dim tool As Panel = HostTool(frm, "usgs_dem_download...")
                Dim dem As GalbeVel.frmUSGSDEM = ToolForm(Of GalbeVel.frmUSGSDEM)(frm)
                Dim folder As String = Path.Combine(m_Root, "usgs")
                Find(Of TextBox)(tool, "txtFolder").Text = folder
                Directory.CreateDirectory(folder)
                Raise(dem, "cboXML_DropDown")
                Find(Of ComboBox)(tool, "cboXML").SelectedItem = "Area.shp.gse.xml"
                Dim prj As ComboBox = Find(Of ComboBox)(tool, "cboProj4")
                prj.Items.Add("Web Mercator(3857) | +proj=merc +a=6378137 +b=6378137 +lon_0=0 +k=1 +x_0=0 +y_0=0 +units=m +no_defs")
                prj.SelectedIndex = prj.Items.Count - 1
                ' chkQuick selects the quick terrain run: the DEM and image are downloaded, the
                ' DEM becomes a cloud, and the cloud is coloured.
                Find(Of CheckBox)(tool, "chkQuick").Checked = True
                Click(tool, "butGetFeatures")
                ' Downloaded DEM and image, the DEM's cells as a cloud (pdal, las2las), then coloured by the image (pdal).
                Assert.True(File.Exists(Path.Combine(folder, "Area_dem_elv_m.tif")))
                Assert.True(File.Exists(Path.Combine(folder, "Area_image.tif")))
                Dim las() As Byte = File.ReadAllBytes(Path.Combine(folder, "imglaz", "Area_dem_elv_m.laz"))
                ' 30 × 30 cells give 900 points.
                Assert.Equal(900UI, BitConverter.ToUInt32(las, 107))
                ' Max z is 229, the largest cell value.
                Assert.Equal(229.0, BitConverter.ToDouble(las, 211), 3)
                Assert.Equal(900UI, BitConverter.ToUInt32(File.ReadAllBytes(Path.Combine(folder, "imglaz", "rgb", "Area_dem_elv_m_rgb.laz")), 107))
                ' In feet: the feet cloud coloured, and its DEM (pdal, in imglaz\geotif) copied up to the folder.
                Find(Of CheckBox)(tool, "chkElevFeet").Checked = True
                Click(tool, "butGetFeatures")
                Assert.Equal(900UI, BitConverter.ToUInt32(File.ReadAllBytes(Path.Combine(folder, "imglaz", "rgb", "Area_dem_elv_ft_rgb.laz")), 107))
                ' The copied DEM's text opens with "ncols".
                Assert.StartsWith("ncols", File.ReadAllText(Path.Combine(folder, "Area_dem_elv_ft.tif")))
            End Using
        Finally
            GalbeVel.My.Settings.USGSElevationRoot = keep(0)
            GalbeVel.My.Settings.USGSServicesRoot = keep(1)
        End Try
    End Sub

    <Fact>
    Public Sub USGSDEM_MakesADEMOfEveryProjectedTileAndOfNoOtherRaster()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            frm.txtOSGEO.Text = OSGeoStubs
            PlacePotreeTools()
            GalbeVel.modFeaturestoPointCloud.g_Project = "Site1"
            ' In the download folder: two projected tiles (one left by an earlier run) and a quick terrain run's image.
            Dim folder As String = Path.Combine(m_Root, "usgs")
            Dim grid As New Text.StringBuilder("ncols 10" & vbLf & "nrows 10" & vbLf & "xllcorner 0" & vbLf & "yllcorner 0" & vbLf & "cellsize 10" & vbLf)
            For r As Integer = 0 To 9
                grid.Append(String.Join(" ", Enumerable.Range(200, 10)) & vbLf)
            Next
            Directory.CreateDirectory(folder)
            File.WriteAllText(Path.Combine(m_Root, "dem.asc"), grid.ToString)
            ' The two names ending in _clip_projected are the projected tiles. Area_image.tif is a
            ' quick terrain image and must be skipped.
            For Each tif In {"imgn39w085_13_clip_projected.tif", "imgn39w086_13_clip_projected.tif", "Area_image.tif"}
                Process.Start("gdal_translate", "-q -of GTiff """ & Path.Combine(m_Root, "dem.asc") & """ """ & Path.Combine(folder, tif) & """").WaitForExit()
            Next
            Dim tool As Panel = HostTool(frm, "usgs_dem_download...")
            Find(Of TextBox)(tool, "txtFolder").Text = folder
            Dim prj As ComboBox = Find(Of ComboBox)(tool, "cboProj4")
            prj.SelectedIndex = prj.Items.Add("Web Mercator(3857) | +proj=merc +a=6378137 +b=6378137 +lon_0=0 +k=1 +x_0=0 +y_0=0 +units=m +no_defs")
            ' No layer is chosen; the run works only from the files in txtFolder.
            Click(tool, "butGetFeatures")
            ' Only the projected tiles get an _elv_m DEM in imglaz\geotif; the image gets none.
            Assert.Equal({"imgn39w085_13_clip_projected_elv_m.tif", "imgn39w086_13_clip_projected_elv_m.tif"},
                         Directory.GetFiles(Path.Combine(folder, "imglaz", "geotif")).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
        End Using
    End Sub

    <Fact>
    Public Sub ImageToXYZTiles_CutsAGeoreferencedImageIntoTiles()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            frm.txtOSGEO.Text = OSGeoStubs
            GalbeVel.modFeaturestoPointCloud.g_Project = "Site1"
            ' The gscli package in the data root (its tile copy command) and node.exe on the PATH (stand-ins).
            Dim gscli As String = Path.Combine(Path.GetDirectoryName(OSGeoStubs), "..", "gscli")
            Directory.CreateDirectory(Path.Combine(m_Root, "programs", "gscli"))
            ' The tile copy command is placed under m_Root\programs\gscli.
            File.Copy(Path.Combine(gscli, "copy"), Path.Combine(m_Root, "programs", "gscli", "copy"))
            Dim keepPath As String = Environment.GetEnvironmentVariable("PATH")
            Environment.SetEnvironmentVariable("PATH", Path.GetFullPath(gscli) & ":" & keepPath)
            ' In the tool's own folder: a plan image with its world file (Web Mercator metres near -84.5, 38), and a photo
            ' taken with the camera turned (EXIF orientation 6: an APP1 segment after the JPEG's start).
            Dim images As String = Path.Combine(Site, "xyz_tiles")
            Directory.CreateDirectory(images)
            Using bmp As New Bitmap(64, 64)
                bmp.Save(Path.Combine(images, "plan.png"), Imaging.ImageFormat.Png)
            End Using
            Using bmp As New Bitmap(20, 10), jpg As New MemoryStream
                bmp.Save(jpg, Imaging.ImageFormat.Jpeg)
                ' These bytes are the APP1 segment described above, spliced in after the first two
                ' bytes of the encoded JPEG.
                Dim exif() As Byte = {&HFF, &HE1, 0, 34, &H45, &H78, &H69, &H66, 0, 0, &H49, &H49, &H2A, 0, 8, 0, 0, 0, 1, 0, &H12, 1, 3, 0, 1, 0, 0, 0, 6, 0, 0, 0, 0, 0, 0, 0}
                File.WriteAllBytes(Path.Combine(images, "Photo.jpg"), jpg.ToArray.Take(2).Concat(exif).Concat(jpg.ToArray.Skip(2)).ToArray)
            End Using
            For Each world In {"plan.pgw", "Photo-rotated.jgw"}
                ' Both world files give 50 m pixels, with the upper left at (−9405975, 4582175) in
                ' Web Mercator metres.
                File.WriteAllText(Path.Combine(images, world), "50" & vbLf & "0" & vbLf & "0" & vbLf & "-50" & vbLf & "-9405975" & vbLf & "4582175" & vbLf)
            Next
            Try
                Dim tool As Panel = HostTool(frm, "image_to_xyztiles...")
                Click(tool, "Button2")
                For Each item As ListViewItem In Find(Of ListView)(tool, "ListView1").Items
                    item.Checked = True
                Next
                ' Zoom 12 is the top zoom; with the tool's start of 10, three zoom folders are
                ' cut.
                Find(Of NumericUpDown)(tool, "NumericUpDown1").Value = 12
                Click(tool, "butGetFeatures")
            Finally
                ' The PATH is restored in Finally, so a failed run leaves it as it was.
                Environment.SetEnvironmentVariable("PATH", keepPath)
            End Try
            ' gdal_translate made the GeoTIFF, the tile copy cut zooms 10 to 12, moved into the project's xyz_tiles.
            Assert.True(File.Exists(Path.Combine(images, "plan.tif")))
            Using turned As Image = Image.FromFile(Path.Combine(images, "Photo-rotated.jpg"))
                ' Orientation 6 turns the 20 × 10 photo upright to 10 × 20 under its -rotated
                ' name.
                Assert.Equal({10, 20}, {turned.Width, turned.Height})
            End Using
            Dim tiles As String = Path.Combine(Site, "xyz_tiles", "plan")
            Assert.Equal({"10", "11", "12"}, Directory.GetDirectories(tiles).Select(Function(d) Path.GetFileName(d)).OrderBy(Function(d) d))
            ' At zoom 10 a tile spans 40075016.7 / 1024 ≈ 39135.8 m. x: (−9405975 +
            ' 20037508.3)/39135.8 ≈ 271.7 gives column 271. y: (20037508.3 − 4582175)/39135.8 ≈
            ' 394.9 gives row 394.
            Assert.True(File.Exists(Path.Combine(tiles, "10", "271", "394.png")))
        End Using
    End Sub
End Class
