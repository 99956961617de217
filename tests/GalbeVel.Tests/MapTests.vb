Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>The map tool (frmZMap): points picked on the map with their KY elevation, drawn and saved as a layer.</summary>
Partial Public Class ZToolsTests

    <Fact>
    Public Sub Map_PicksPointsWithTheirElevationAndSavesThemAsLayers()
        ' The KY elevation service: its identify answer for any point.
        Dim web As String = Path.Combine(m_Root, "web")
        ' The folder path mirrors the elevation service's request path, so the served identify
        ' file is the answer to every point's elevation request, with 712.5 as the value.
        Directory.CreateDirectory(Path.Combine(web, "Ky_DEM_KYAPED_5FT", "ImageServer"))
        File.WriteAllText(Path.Combine(web, "Ky_DEM_KYAPED_5FT", "ImageServer", "identify"), "{""objectId"":0,""name"":""Pixel"",""value"":""712.5""}")
        ' The original root is kept so the Finally block can put it back whatever the test's
        ' outcome, because later tests read the same setting.
        Dim keep As String = GalbeVel.My.Settings.KYElevationRoot
        GalbeVel.My.Settings.KYElevationRoot = ServeFolder(web, True)
        Try
            Using frm As GalbeVel.frmMain = NewMainBehindGate()
                ' The map centre and zoom are shared module fields, set before the tool is hosted;
                ' the later check that the picks surround this centre depends on them.
                GalbeVel.modFeaturestoPointCloud.g_ZMapLat = 38.0
                GalbeVel.modFeaturestoPointCloud.g_ZMapLng = -84.5
                GalbeVel.modFeaturestoPointCloud.g_ZMapZoom = 12
                Dim tool As Panel = HostTool(frm, "z-tools_map...")
                Dim map As GalbeVel.frmZMap = ToolForm(Of GalbeVel.frmZMap)(frm)
                Dim mainMap As Control = Find(Of Control)(tool, "MainMap")
                ' MainMap_MouseDown is a private instance handler, so it is fetched by reflection
                ' and invoked directly with a made-up right-button event whose X and Y are pixels
                ' on the map control.
                Dim down As MethodInfo = GetType(GalbeVel.frmZMap).GetMethod("MainMap_MouseDown", BindingFlags.Instance Or BindingFlags.NonPublic)
                ' Right click three spots of the map, adding each as a point.
                For Each xy In {New Point(100, 100), New Point(200, 100), New Point(150, 200)}
                    ' Button2 is clicked after each right click, so each spot is added before the
                    ' next one is picked.
                    down.Invoke(map, New Object() {mainMap, New MouseEventArgs(MouseButtons.Right, 1, xy.X, xy.Y, 0)})
                    Click(tool, "Button2")
                Next
                ' The third pick is 100 pixels lower on screen (y 200 against 100), so its column
                ' 1 value, the latitude, must be the smaller one; column 2 holds the longitude and
                ' column 3 the elevation.
                Dim list As ListView = Find(Of ListView)(tool, "ListView1")
                ' Each point its elevation (the third asked for once two answers were read).
                Assert.Equal({"712.5", "712.5", "712.5"}, list.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(3).Text))
                ' The picks lie around the map centre, the third below the first two.
                Assert.True(Val(list.Items(2).SubItems(1).Text) < Val(list.Items(0).SubItems(1).Text))

                ' The name is answered before Button7 is clicked, since that click asks for it;
                ' "site boundary" is saved as site_boundary.shp.gse.xml, with the space turned
                ' into an underscore.
                AnswerDialog(Of GalbeVel.frmSettingValue)(Sub(dlg)
                                                             dlg.TextBox1.Text = "site boundary"
                                                             dlg.butOK.PerformClick()
                                                         End Sub)
                Click(tool, "Button7")
                Dim ds As New DataSet
                ' ReadSchema keeps the column types written in the file.
                ds.ReadXml(Path.Combine(Site, "xml", "site_boundary.shp.gse.xml"), XmlReadMode.ReadSchema)
                Assert.Equal("polygon", ds.Tables(0).Rows(0)("geometrytype").ToString.ToLower)
                ' GetPNTF parses the geometry text into points; the three picks give four ring
                ' vertices, and vertex 1 must match the second pick's longitude to five decimal
                ' places.
                Dim ring() As GalbeVel.modFeaturestoPointCloud.PNT2D = GalbeVel.modFeaturestoPointCloud.GetPNTF(ds.Tables(0).Rows(0)("geometry").ToString)
                Assert.Equal(4, ring.Length)
                Assert.Equal(Val(list.Items(1).SubItems(2).Text), ring(1).X, 5)

                ' The same points as a line, then the area selected on the map (an Alt-drag) as a rectangle.
                For Each save In {New With {.Button = "Button6", .Name = "route", .Type = "polyline", .Count = 3},
                                  New With {.Button = "Button1", .Name = "box", .Type = "polygon", .Count = 5}}
                    Dim nm As String = save.Name
                    AnswerDialog(Of GalbeVel.frmSettingValue)(Sub(dlg)
                                                                 dlg.TextBox1.Text = nm
                                                                 dlg.butOK.PerformClick()
                                                             End Sub)
                    ' FromLTRB takes left longitude, top latitude, right and bottom, which gives a
                    ' 0.02-degree box around the centre (38.0, -84.5). It is set on both passes,
                    ' yet the route still has the three picks, while the box has five vertices.
                    CType(mainMap, GMap.NET.WindowsForms.GMapControl).SelectedArea = GMap.NET.RectLatLng.FromLTRB(-84.51, 38.01, -84.49, 37.99)
                    Click(tool, save.Button)
                    Dim layer As New DataSet
                    ' Each save writes name.shp.gse.xml in the site's xml folder; here the type is
                    ' read from the second table and the geometry from the first.
                    layer.ReadXml(Path.Combine(Site, "xml", nm & ".shp.gse.xml"), XmlReadMode.ReadSchema)
                    Assert.Equal(save.Type, layer.Tables(1).Rows(0)("geometrytype").ToString.ToLower)
                    Assert.Equal(save.Count, GalbeVel.modFeaturestoPointCloud.GetPNTF(layer.Tables(0).Rows(0)("geometry").ToString).Length)
                Next
            End Using
        Finally
            ' Restored even when an assertion fails.
            GalbeVel.My.Settings.KYElevationRoot = keep
        End Try
    End Sub

    ''' <summary>The map's hotspot layer: its photo folder scanned (a panorama renamed, a photo kept), a photo shown, the photos exported downsized.</summary>
    <Fact>
    Public Sub Map_HotspotLayerScansShowsAndExportsItsPhotos()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            ' Photos sits in the site's hotspot folder, which is the folder named through
            ' ComboBox1 when the layer is made.
            Dim photos As String = Path.Combine(Site, "hotspot", "Photos")
            Directory.CreateDirectory(photos)
            ' Door.jpg is 200 by 100, a 2:1 ratio, and Gate.jpg is square, so only Door is
            ' expected to be taken as a panorama by the scan.
            Using bmp As New Bitmap(200, 100)
                bmp.Save(Path.Combine(photos, "Door.jpg"), Imaging.ImageFormat.Jpeg)
            End Using
            Using bmp As New Bitmap(100, 100)
                bmp.Save(Path.Combine(photos, "Gate.jpg"), Imaging.ImageFormat.Jpeg)
            End Using
            Dim tool As Panel = HostTool(frm, "z-tools_map...")
            Dim map As GalbeVel.frmZMap = ToolForm(Of GalbeVel.frmZMap)(frm)
            ' The dialog is answered before the link that opens it; the name survey becomes the
            ' layer file survey.hotspot.xml.
            AnswerDialog(Of GalbeVel.frmAddHotspotLayer)(Sub(dlg)
                                                            dlg.TextBox1.Text = "survey"
                                                            dlg.ComboBox1.Text = "Photos"
                                                            dlg.butOK.PerformClick()
                                                        End Sub)
            Raise(map, "linkNewHotspot_LinkClicked", New LinkLabelLinkClickedEventArgs(Nothing))
            ' Raising the drop-down event first refills cboHotSpot, so the new layer file is among
            ' its items when it is selected.
            Raise(map, "cboHotSpot_DropDown")
            Find(Of ComboBox)(tool, "cboHotSpot").SelectedItem = "survey.hotspot.xml"
            ' Ordinal ordering puts Gate.jpg before door.360.jpg because "G" (71) sorts below "d"
            ' (100); the renamed file is also lowercased.
            Raise(map, "linkScanImageFolder_LinkClicked", New LinkLabelLinkClickedEventArgs(Nothing))
            ' Twice as wide as high: kept as a panorama under its .360 name; the square photo stays as it is.
            Assert.Equal({"Gate.jpg", "door.360.jpg"}, Directory.GetFiles(photos).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f, StringComparer.Ordinal))
            ' Tab index 2 is selected before the selection event is raised; a shown width of 200
            ' identifies Door's photo, not Gate's.
            Find(Of TabControl)(tool, "TabControl2").SelectedIndex = 2
            Raise(map, "DataGridView1_SelectionChanged")
            Assert.Equal(200, Find(Of PictureBox)(tool, "PictureBox1").Image.Width)
            Find(Of CheckBox)(tool, "chkDownsizeImages").Checked = True
            ' The message raised during the export is answered by closing it.
            AnswerDialog(Of IxtaVik.frmMessage)(Sub(m) m.Close())
            Raise(map, "linkExportHotspot_LinkClicked", New LinkLabelLinkClickedEventArgs(Nothing))
            ' The export is searched at any depth under export\media; Single requires exactly one
            ' door.360.jpg there, and its width must be 2400.
            Dim media() As String = Directory.GetFiles(Path.Combine(photos, "export", "media"), "door.360.jpg", SearchOption.AllDirectories)
            Using img As Image = Image.FromFile(media.Single)
                Assert.Equal(2400, img.Width)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub Map_HotspotTypeListIsSavedInTheLayerFile()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            Directory.CreateDirectory(Path.Combine(Site, "hotspot", "Photos"))
            Dim tool As Panel = HostTool(frm, "z-tools_map...")
            Dim map As GalbeVel.frmZMap = ToolForm(Of GalbeVel.frmZMap)(frm)
            AnswerDialog(Of GalbeVel.frmAddHotspotLayer)(Sub(dlg)
                                                            dlg.TextBox1.Text = "survey"
                                                            dlg.ComboBox1.Text = "Photos"
                                                            dlg.butOK.PerformClick()
                                                        End Sub)
            Raise(map, "linkNewHotspot_LinkClicked", New LinkLabelLinkClickedEventArgs(Nothing))
            Raise(map, "cboHotSpot_DropDown")
            Find(Of ComboBox)(tool, "cboHotSpot").SelectedItem = "survey.hotspot.xml"
            ' The two typed lines become the layer's type list; the dialog is answered before the
            ' link that opens it.
            AnswerDialog(Of GalbeVel.frmEditTypeList)(Sub(dlg)
                                                         dlg.TextBox1.Text = "door" & vbCrLf & "gate"
                                                         dlg.butOK.PerformClick()
                                                     End Sub)
            Raise(map, "linkEditTypeList_LinkClicked", New LinkLabelLinkClickedEventArgs(Nothing))
            Dim ds As New DataSet
            ' The typelist rows, in file order, must equal the typed lines.
            ds.ReadXml(Path.Combine(Site, "hotspot", "survey.hotspot.xml"), XmlReadMode.ReadSchema)
            Assert.Equal({"door", "gate"}, ds.Tables("typelist").Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString))
        End Using
    End Sub

    ''' <summary>The map's Check for LiDAR: the elevation availability report from the USGS index and elevation services.</summary>
    <Fact>
    Public Sub Map_CheckForLidar_ReportsTheDEMAndLidarAtTheMapCentre()
        ' Each service answers its id query and its record query with one pretty-printed reply; the index lists three ids.
        Dim web As String = Path.Combine(m_Root, "web")
        ' Layer 8 of the index map service answers at this query path; both services' roots are
        ' later pointed at this one served folder.
        Directory.CreateDirectory(Path.Combine(web, "3DEPElevationIndex", "MapServer", "8"))
        File.WriteAllText(Path.Combine(web, "3DEPElevationIndex", "MapServer", "8", "query"),
            "{" & vbLf & " ""objectIds"": [7, 9, 11]," & vbLf & " ""features"": [{ ""attributes"": {" & vbLf & "  ""project_id"": ""KY_Statewide_2019""," & vbLf &
            "  ""refsys"": ""6473""," & vbLf & "  ""quality"": ""QL2""," & vbLf & "  ""state"": ""KY""" & vbLf & " }}]" & vbLf & "}")
        Directory.CreateDirectory(Path.Combine(web, "3DEPElevation", "ImageServer"))
        File.WriteAllText(Path.Combine(web, "3DEPElevation", "ImageServer", "query"),
            "{" & vbLf & " ""objectIds"": [3]," & vbLf & " ""features"": [{ ""attributes"": {" & vbLf & "  ""name"": ""USGS 1/3 arc-second n39w085""," & vbLf &
            "  ""url"": ""https://tiles.example/n39w085.zip""," & vbLf & "  ""resolution_x"": 10," & vbLf & "  ""centerx"": -84.5," & vbLf & "  ""centery"": 38.5" & vbLf & " }}]" & vbLf & "}")
        Dim server As String = ServeFolder(web, True)
        ' Both settings are kept and then restored in Finally.
        Dim keep() As String = {GalbeVel.My.Settings.USGSIndexRoot, GalbeVel.My.Settings.USGSElevationRoot}
        GalbeVel.My.Settings.USGSIndexRoot = server
        GalbeVel.My.Settings.USGSElevationRoot = server
        Try
            Using frm As GalbeVel.frmMain = NewMainBehindGate()
                GalbeVel.modFeaturestoPointCloud.g_ZMapLat = 38.0
                GalbeVel.modFeaturestoPointCloud.g_ZMapLng = -84.5
                GalbeVel.modFeaturestoPointCloud.g_ZMapZoom = 12
                HostTool(frm, "z-tools_map...")
                ' The report is read inside the answer, because the dialog is closed there; rows
                ' are joined with ";" and fields with "|".
                Dim dem As String = Nothing, lidar As String = Nothing, states As String = Nothing
                AnswerDialog(Of GalbeVel.frmUSGSReport)(Sub(rpt)
                                                           ' Button1 runs the lookup before the lists are read.
                                                           rpt.Button1.PerformClick()
                                                           ' Each DEM row carries the tile name as its text and
                                                           ' its download url in Name.
                                                           dem = String.Join(";", rpt.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & "|" & i.Name))
                                                           lidar = String.Join(";", rpt.ListView2.Items.Cast(Of ListViewItem).Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))))
                                                           states = String.Join(";", rpt.ListView3.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & "|" & i.SubItems(1).Text))
                                                           rpt.Close()
                                                       End Sub)
                ' The Check for LiDAR link opens the report on the map's current centre.
                Raise(ToolForm(Of GalbeVel.frmZMap)(frm), "linkCheckforLidar_Click")
                Assert.Equal("USGS 1/3 arc-second n39w085|https://tiles.example/n39w085.zip", dem)
                ' One row per id: project, the map centre asked about, reference system, date, quality.
                Assert.Equal(3, lidar.Split(";"c).Length)
                Dim row() As String = lidar.Split(";"c)(2).Split("|"c)
                Assert.Equal("KY_Statewide_2019", row(0))
                ' The centre field splits on a comma, and its second part must equal 38.0, the
                ' latitude set in g_ZMapLat, to three decimal places.
                Assert.Equal(38.0, Val(row(1).Split(","c)(1)), 3)
                ' Field 3, the date, is not checked.
                Assert.Equal({"6473", "QL2"}, {row(2), row(4)})
                ' The state sources list (LiDAR_Sources): one row per source.
                Assert.Equal("Kentucky|https://kyfromabove.ky.gov;United States|https://apps.nationalmap.gov/downloader", states)
            End Using
        Finally
            GalbeVel.My.Settings.USGSIndexRoot = keep(0)
            GalbeVel.My.Settings.USGSElevationRoot = keep(1)
        End Try
    End Sub
End Class
