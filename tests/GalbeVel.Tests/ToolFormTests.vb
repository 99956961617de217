Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>Quick translate and process DXF (tools of the tree), the publisher's USB deploy and the image hotspot editor.</summary>
Partial Public Class ZToolsTests

    <Fact>
    Public Sub QuickTranslate_MovesTheCloudOntoTheTwoTargets()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            frm.txtOSGEO.Text = OSGeoStubs
            PlacePotreeTools()
            Dim folder As String = Path.Combine(Site, "scans")
            WriteLas(Path.Combine(folder, "scan.las"), 13)
            Dim tool As Panel = HostTool(frm, "quick_translate...")
            Find(Of TextBox)(tool, "txtFolder").Text = folder
            Raise(ToolForm(Of GalbeVel.frmQuickTranslate)(frm), "cboInFile_DropDown")
            Find(Of ComboBox)(tool, "cboInFile").SelectedItem = "scan.las"
            ' A cloud in metres made feet: two of its points onto two targets (feet) due east of each other.
            Find(Of ComboBox)(tool, "cboUnits").SelectedItem = "Meters to Feet"
            Find(Of TextBox)(tool, "txtCloud1").Text = "1000,2000,10"
            Find(Of TextBox)(tool, "txtCloud2").Text = "1010,2010,10"
            Find(Of TextBox)(tool, "txtTarget1").Text = "5000,6000,20"
            Find(Of TextBox)(tool, "txtTarget2").Text = "5046.39808,6000,20"
            Click(tool, "butGetFeatures")
            Assert.Equal("45.00", Find(Of TextBox)(tool, "txtRotation").Text)
            ' las2las scaled, turned and exported the cloud, the shifted text came back as LAZ, pdal made its DEM.
            Dim las() As Byte = File.ReadAllBytes(Path.Combine(folder, "scan_out", "scan_qtrans.laz"))
            Assert.Equal(13UI, BitConverter.ToUInt32(las, 107))
            ' max x, min x, max y, min y, max z: the cloud now runs east from the first target.
            For Each v In {New With {.At = 179, .V = 5055.676}, New With {.At = 187, .V = 5000.0}, New With {.At = 195, .V = 6000.0},
                           New With {.At = 203, .V = 6000.0}, New With {.At = 211, .V = 20.0}}
                Assert.Equal(v.V, BitConverter.ToDouble(las, v.At), 2)
            Next
            Dim res As String = Directory.GetDirectories(Path.Combine(folder, "scan_out"), "res*").Single
            Assert.True(File.Exists(Path.Combine(res, "scan_qtrans.tif")))
            Assert.Contains("Meters to Feet", File.ReadAllText(Path.Combine(res, "transform.txt")))
        End Using
    End Sub

    ''' <summary>Quick translate refuses two control points on one spot (no direction to turn by) and writes no result.</summary>
    <Fact>
    Public Sub QuickTranslate_RefusesCoincidentControlPoints()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            Dim folder As String = Path.Combine(Site, "scans")
            WriteLas(Path.Combine(folder, "scan.las"), 3)
            Dim tool As Panel = HostTool(frm, "quick_translate...")
            Find(Of TextBox)(tool, "txtFolder").Text = folder
            Raise(ToolForm(Of GalbeVel.frmQuickTranslate)(frm), "cboInFile_DropDown")
            Find(Of ComboBox)(tool, "cboInFile").SelectedItem = "scan.las"
            Find(Of TextBox)(tool, "txtCloud1").Text = "1000,2000,10"
            Find(Of TextBox)(tool, "txtCloud2").Text = "1000,2000,10"
            Find(Of TextBox)(tool, "txtTarget1").Text = "5000,6000,20"
            Find(Of TextBox)(tool, "txtTarget2").Text = "5010,6000,20"
            Dim said As String = Nothing
            AnswerDialog(Of IxtaVik.frmMessage)(Sub(m)
                                                    said = m.label1.Text
                                                    m.Close()
                                                End Sub)
            Click(tool, "butGetFeatures")
            Assert.Equal("Unable to processs. Check inputs.", said)
            Assert.Empty(Directory.GetFiles(Path.Combine(folder, "scan_out")))
        End Using
    End Sub

    ''' <summary>The publisher's USB deploy: the viewer, the page, its metadata and the point clouds onto the chosen drive.</summary>
    <Fact>
    Public Sub PublisherUSB_DeploysTheViewerAndPointCloudsToTheDrive()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            HostTool(frm, "standard_publisher...")
            Dim pub As GalbeVel.frmPublisher = ToolForm(Of GalbeVel.frmPublisher)(frm)
            GetType(GalbeVel.frmPublisher).GetMethod("Create3dXML", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(pub, New Object() {"site", Path.Combine(Site, "3dviewer") & "\site", "100", "200", "Test cloud"})
            Raise(pub, "cboInFile_DropDown")
            pub.cboInFile.SelectedItem = "site.publish.xml"
            pub.txtPointCloudList.Text = "Other.publish.xml"
            pub.butSave.PerformClick()
            ' What publishing left in the server folder: the page and two converted clouds.
            Dim server As String = Path.Combine(m_Root, "server")
            For Each f In {"site-local.html", "pointclouds/site/cloud.js", "pointclouds/other/cloud.js", "libs/potree/potree.js"}
                Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(server, f)))
                File.WriteAllText(Path.Combine(server, f), f)
            Next
            ' The drive as Button2 lists a removable one: its root, the serial as the item's name.
            Dim drive As String = Path.Combine(m_Root, "usb") & "\"
            AnswerDialog(Of GalbeVel.frmUSB)(Sub(usb)
                                                 Dim item As ListViewItem = usb.ListView1.Items.Add(drive)
                                                 item.Name = "0123456789"
                                                 item.Selected = True
                                                 usb.Button3.PerformClick()
                                                 usb.Close()
                                             End Sub)
            pub.butUSB.PerformClick()
            Dim viewer As String = Path.Combine(m_Root, "usb", "geosync_viewer")
            For Each f In {"site-local.html", "pointclouds/site/cloud.js", "pointclouds/other/cloud.js", "libs/potree/potree.js"}
                Assert.Equal(f, File.ReadAllText(Path.Combine(viewer, "server", f)))
            Next
            Dim meta As New DataSet
            meta.ReadXml(Path.Combine(viewer, "server", "site-local.html.meta.xml"), XmlReadMode.ReadSchema)
            Assert.Equal("metadata", meta.Tables(0).TableName)
            Assert.True(File.Exists(Path.Combine(viewer, "geosync_usb.lic")))
            Assert.True(Directory.Exists(Path.Combine(viewer, "xyz_tiles")))
        End Using
    End Sub

    ''' <summary>The publisher's measurement: files dropped on its panel (the measurement, then a note from elsewhere) are found, and Clear removes it.</summary>
    <Fact>
    Public Sub PublisherMeasure_DropIsFoundAndClearRemovesIt()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            HostTool(frm, "standard_publisher...")
            Dim pub As GalbeVel.frmPublisher = ToolForm(Of GalbeVel.frmPublisher)(frm)
            Dim viewer As String = Path.Combine(Site, "3dviewer")
            GetType(GalbeVel.frmPublisher).GetMethod("Create3dXML", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(pub, New Object() {"site", viewer & "\site", "100", "200", "Test cloud"})
            Directory.CreateDirectory(Path.Combine(viewer, "site"))
            Raise(pub, "cboInFile_DropDown")
            pub.cboInFile.SelectedItem = "site.publish.xml"
            Dim measure As String = Path.Combine(m_Root, "site-measure.json")
            Dim note As String = Path.Combine(m_Root, "notes", "readme.txt")
            Directory.CreateDirectory(Path.GetDirectoryName(note))
            File.WriteAllText(measure, "{}")
            File.WriteAllText(note, "note")
            Dim drop As New DataObject(DataFormats.FileDrop, New String() {measure, note})
            GetType(GalbeVel.frmPublisher).GetMethod("Panel13_DragDrop", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(pub, New Object() {pub.Panel13, New DragEventArgs(drop, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)})
            Assert.True(File.Exists(Path.Combine(viewer, "site", "site-local.json")))
            Assert.True(pub.chkMeasureFound.Checked)
            Raise(pub, "butClearMeasure_Click")
            Assert.False(File.Exists(Path.Combine(viewer, "site", "site-local.json")))
            Assert.False(pub.chkMeasureFound.Checked)
        End Using
    End Sub

    ''' <summary>
    ''' The image hotspot editor as the hotspot tool opens it (the tool itself loads its plan with Image.FromFile on a path
    ''' with backslashes, which Mono's libgdiplus cannot open): a photo placed on the plan where it was clicked.
    ''' </summary>
    <Fact>
    Public Sub ImageHotspot_PlacesThePhotoWhereThePlanIsClicked()
        Dim data As New DataSet
        Dim dt As DataTable = data.Tables.Add
        For Each c In {"image", "exclude", "location", "desc", "folder", "_medialink", "x", "y"}
            dt.Columns.Add(c)
        Next
        dt.Rows.Add("door.jpg", "no")
        Using ed As New GalbeVel.frmImageHotspot
            ed.Data = data
            ed.ScaleFactor = 2
            ed.PictureBox1.Image = New Bitmap(64, 32)
            ed.Show()
            ' The photo's row chosen, a click on the plan at (100, 50) picture units, Update XY.
            ed.DataGridView1.CurrentCell = ed.DataGridView1.Rows(0).Cells("image")
            GetType(GalbeVel.frmImageHotspot).GetMethod("PictureBox1_MouseUp", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(ed, New Object() {ed.PictureBox1, New MouseEventArgs(MouseButtons.Left, 1, 100, 50, 0)})
            ed.tlUpdateXY.PerformClick()
            ' A new hotspot at the same spot.
            ed.ToolStripButton1.PerformClick()
        End Using
        ' Plan units times the scale factor are Web Mercator metres (as the editor draws them back): 200 m and 100 m from 0,0.
        For Each r As DataRow In dt.Rows
            Assert.Equal(200 / 6378137.0 * 180 / Math.PI, Val(r("x").ToString), 7)
            Assert.Equal(100 / 6378137.0 * 180 / Math.PI, Val(r("y").ToString), 7)
        Next
        Assert.Equal(2, dt.Rows.Count)
    End Sub

    ''' <summary>Process DXF: each DXF layer becomes a GSE XML layer and a point cloud of its vertices (ogr2ogr, las2las).</summary>
    <Fact>
    Public Sub ProcessDXF_MakesALayerAndACloudPerDXFLayer()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            frm.txtOSGEO.Text = OSGeoStubs
            PlacePotreeTools()
            GalbeVel.modFeaturestoPointCloud.g_Project = "Site1"
            frm.cboProj4.Text = "+proj=utm +zone=16 +datum=NAD83 +units=m +no_defs"
            ' A drawing of two 3D lines on two layers, written by Debian's ogr2ogr, in a folder the picker chose.
            Dim dxfIn As String = Path.Combine(m_Root, "dxfin")
            Directory.CreateDirectory(dxfIn)
            File.WriteAllText(Path.Combine(m_Root, "plan.geojson"), "{""type"":""FeatureCollection"",""features"":[" &
                "{""type"":""Feature"",""properties"":{""Layer"":""road""},""geometry"":{""type"":""LineString"",""coordinates"":[[700000,4200000,10],[700100,4200050,12]]}}," &
                "{""type"":""Feature"",""properties"":{""Layer"":""pipe""},""geometry"":{""type"":""LineString"",""coordinates"":[[700000,4200100,5],[700050,4200150,6],[700080,4200160,7]]}}]}")
            Process.Start("ogr2ogr", "-f DXF """ & Path.Combine(dxfIn, "plan.dxf") & """ """ & Path.Combine(m_Root, "plan.geojson") & """").WaitForExit()
            Dim tool As Panel = HostTool(frm, "process_dxf_or_shp...")
            Find(Of TextBox)(tool, "txtFolder").Text = dxfIn
            Click(tool, "Button2")
            Find(Of ListView)(tool, "ListView1").Items.Cast(Of ListViewItem).Single.Checked = True
            Click(tool, "butGetFeatures")
            Dim out As String = Path.Combine(Site, "dxf", "out", "plan")
            Dim layers() As String = Directory.GetFiles(out, "*.shp.gse.xml").OrderBy(Function(f) f).ToArray
            Assert.Equal(2, layers.Length)
            Dim ds As New DataSet
            ds.ReadXml(layers(0), XmlReadMode.ReadSchema)
            ' The pipe, in lat/long near -84.7, 37.9.
            Dim pts() As GalbeVel.modFeaturestoPointCloud.PNT2D = GalbeVel.modFeaturestoPointCloud.GetPNTF(ds.Tables(0).Rows(0)("geometry").ToString)
            Assert.Equal(3, pts.Length)
            Assert.InRange(pts(0).X, -84.8, -84.6)
            ' All vertices in one cloud, and one per layer; the intermediate CSV and text files are gone.
            Assert.Equal(5UI, BitConverter.ToUInt32(File.ReadAllBytes(Path.Combine(out, "plan_ xyz.laz")), 107))
            Assert.Equal({2UI, 3UI}, Directory.GetFiles(out, "plan_*.laz").Where(Function(f) Not f.EndsWith("_ xyz.laz")).
                         Select(Function(f) BitConverter.ToUInt32(File.ReadAllBytes(f), 107)).OrderBy(Function(n) n))
            Assert.Empty(Directory.GetFiles(out, "*.csv"))
        End Using
    End Sub

    ''' <summary>Process DXF of a drawing whose name holds a dot and whose second vertex lies at x 0.5: both kept as drawn.</summary>
    <Fact>
    Public Sub ProcessDXF_KeepsADottedNameAndAVertexNearZero()
        Using frm As GalbeVel.frmMain = NewMainBehindGate()
            frm.txtOSGEO.Text = OSGeoStubs
            PlacePotreeTools()
            GalbeVel.modFeaturestoPointCloud.g_Project = "Site1"
            frm.cboProj4.Text = "+proj=utm +zone=16 +datum=NAD83 +units=m +no_defs"
            Dim dxfIn As String = Path.Combine(m_Root, "dxfin")
            Directory.CreateDirectory(dxfIn)
            File.WriteAllText(Path.Combine(m_Root, "plan.geojson"), "{""type"":""FeatureCollection"",""features"":[" &
                "{""type"":""Feature"",""properties"":{""Layer"":""road""},""geometry"":{""type"":""LineString"",""coordinates"":[[5,5,10],[0.5,10,12]]}}]}")
            Process.Start("ogr2ogr", "-f DXF """ & Path.Combine(dxfIn, "plan.v2.dxf") & """ """ & Path.Combine(m_Root, "plan.geojson") & """").WaitForExit()
            Dim tool As Panel = HostTool(frm, "process_dxf_or_shp...")
            Find(Of TextBox)(tool, "txtFolder").Text = dxfIn
            Click(tool, "Button2")
            Find(Of ListView)(tool, "ListView1").Items.Cast(Of ListViewItem).Single.Checked = True
            Click(tool, "butGetFeatures")
            ' Both vertices in the cloud: max x 5, min x 0.5.
            Dim las() As Byte = File.ReadAllBytes(Path.Combine(Site, "dxf", "out", "plan_v2", "plan_v2_ xyz.laz"))
            Assert.Equal(2UI, BitConverter.ToUInt32(las, 107))
            Assert.Equal(5.0, BitConverter.ToDouble(las, 179), 3)
            Assert.Equal(0.5, BitConverter.ToDouble(las, 187), 3)
        End Using
    End Sub
End Class
