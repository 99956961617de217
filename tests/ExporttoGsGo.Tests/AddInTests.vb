Imports System.IO
Imports ESRI.ArcGIS.Desktop.AddIns
Imports NetTopologySuite.Geometries
Imports NetTopologySuite.IO.Esri
Imports NetTopologySuite.IO.Esri.Dbf.Fields
Imports NetTopologySuite.IO.Esri.Shapefiles.Writers
Imports Xunit

''' <summary>The ArcMap stand-in host with the add-in loaded from its manifest, on a map of shapefiles written to a temp
''' folder (once: the add-in keeps the first application it is handed, as in ArcMap).</summary>
Public Class AddInFixture
    Implements IDisposable

    Private Const UTM16N As String = "PROJCS[""NAD_1983_UTM_Zone_16N"",GEOGCS[""GCS_North_American_1983"",DATUM[""D_North_American_1983"",SPHEROID[""GRS_1980"",6378137.0,298.257222101]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]],PROJECTION[""Transverse_Mercator""],PARAMETER[""False_Easting"",500000.0],PARAMETER[""False_Northing"",0.0],PARAMETER[""Central_Meridian"",-87.0],PARAMETER[""Scale_Factor"",0.9996],PARAMETER[""Latitude_Of_Origin"",0.0],UNIT[""Meter"",1.0]]"

    Friend ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "gsgo002_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly m_Home As String = Environment.GetEnvironmentVariable("HOME")
    Friend ReadOnly App As ESRI.ArcGIS.ArcMapUI.MxApplication
    Friend ReadOnly AddIn As ArcMap.AddIn

    Public Sub New()
        Directory.CreateDirectory(Dir)
        ' a home of its own: no GoTools.cfg licence there
        Environment.SetEnvironmentVariable("HOME", Dir)
        Dim f As New GeometryFactory()
        Dim roads As New ShapefileWriterOptions(ShapeType.PolyLine, New DbfField() {New DbfCharacterField("FULLNAME", 50), New DbfNumericInt32Field("LFROM")}) With {.Projection = UTM16N}
        Using w = Shapefile.OpenWrite(Path.Combine(Dir, "roads.shp"), roads)
            For Each r In {({"MAIN ST", 600000.0, 4200000.0, 600500.0, 4200000.0}), ({"OAK AVE", 600500.0, 4200000.0, 600500.0, 4200400.0})}
                w.Geometry = f.CreateLineString({New Coordinate(CDbl(r(1)), CDbl(r(2))), New Coordinate(CDbl(r(3)), CDbl(r(4)))})
                w.Fields(0).Value = r(0)
                w.Fields(1).Value = 1
                w.Write()
            Next
        End Using
        Dim sites As New ShapefileWriterOptions(ShapeType.Point, New DbfField() {New DbfCharacterField("NAME", 40), New DbfCharacterField("FULLADD", 40), New DbfCharacterField("MUID_G", 40)}) With {.Projection = UTM16N}
        Using w = Shapefile.OpenWrite(Path.Combine(Dir, "sites.shp"), sites)
            w.Geometry = f.CreatePoint(New Coordinate(600100, 4200050))
            w.Fields(0).Value = "SCHOOL"
            w.Fields(1).Value = "100 Main St"
            w.Fields(2).Value = "site-1"
            w.Fields(1).Value = "100 Main St"
            w.Fields(2).Value = "site-1"
            w.Write()
        End Using
        App = ArcMap.Program.OpenMap({Path.Combine(Dir, "roads.shp"), Path.Combine(Dir, "sites.shp")})
        AddIn = ArcMap.AddIn.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Config.esaddinx"), App)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        AddIn.Shutdown()
        Environment.SetEnvironmentVariable("HOME", m_Home)
        Try
            Directory.Delete(Dir, True)
        Catch ex As Exception
        End Try
    End Sub

End Class

Public Class AddInTests
    Implements IClassFixture(Of AddInFixture)

    Private ReadOnly m_Dir As String
    Private ReadOnly m_AddIn As ArcMap.AddIn
    Private ReadOnly m_App As ESRI.ArcGIS.ArcMapUI.MxApplication

    Public Sub New(ByVal host As AddInFixture)
        m_Dir = host.Dir
        m_AddIn = host.AddIn
        m_App = host.App
    End Sub

    ''' <summary>Runs the command while closing each dialog it opens; gives the dialogs' texts.</summary>
    Private Shared Function DialogsOf(ByVal run As Action) As List(Of String)
        Dim texts As New List(Of String)
        Using t As New Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   For Each frm In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal).ToList()
                                       Dim shown = frm.Controls.Find("lblStatus", True).Concat(frm.Controls.Find("label1", True)).FirstOrDefault()
                                       texts.Add(If(shown Is Nothing, frm.Text, shown.Text))
                                       frm.Close()
                                   Next
                               End Sub
            t.Start()
            run()
        End Using
        Return texts
    End Function

    ''' <summary>Runs a command that shows the modal form T: takes the steps on it once it is open, then closes it;
    ''' closes every other dialog (message boxes) on the way.</summary>
    Private Shared Sub Drive(Of T As Form)(ByVal run As Action, ByVal steps As Action(Of T))
        Dim started = False
        Using tm As New Timer With {.Interval = 100}
            AddHandler tm.Tick, Sub()
                                    For Each frm In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal).ToList()
                                        If Not TypeOf frm Is T Then
                                            frm.Close()
                                        ElseIf Not started Then
                                            started = True
                                            ' (after this tick: a timer does not tick again while it ticks)
                                            frm.BeginInvoke(Sub()
                                                                Try
                                                                    steps(DirectCast(frm, T))
                                                                Finally
                                                                    frm.Close()
                                                                End Try
                                                            End Sub)
                                        End If
                                    Next
                                End Sub
            tm.Start()
            run()
        End Using
    End Sub

    ''' <summary>The rows a query gives, each as its values joined by "|".</summary>
    Private Shared Function Rows(ByVal cn As dotNetDataConnection5.clsGsConn5, ByVal sql As String) As String()
        Dim rs = cn.GetRecordset(sql), values As New List(Of String)
        Do While Not rs.EOF
            values.Add(String.Join("|", rs.Fields.Cast(Of Object)().Select(Function(f) Convert.ToString(CallByName(f, "Value", CallType.Get), Globalization.CultureInfo.InvariantCulture))))
            rs.MoveNext()
        Loop
        Return values.ToArray()
    End Function

    ''' <summary>Adds rows to tables: each row is its table's name, then field names and values in turn.</summary>
    Private Shared Sub AddRows(ByVal cn As dotNetDataConnection5.clsGsConn5, ByVal rows As Object()())
        For Each row In rows
            Dim rs = cn.GetRecordset(CStr(row(0)))
            rs.AddNew()
            For i = 1 To row.Length - 1 Step 2
                rs.Fields(CStr(row(i))).Value = row(i + 1)
            Next
            rs.Update()
        Next
    End Sub

    ''' <summary>Raises a control's event as the user's action would.</summary>
    Private Shared Sub Raise(ByVal ctl As Control, ByVal onEvent As String, Optional ByVal args As EventArgs = Nothing)
        ctl.GetType().GetMethod(onEvent, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ctl, {If(args, EventArgs.Empty)})
    End Sub

    ''' <summary>A GeoSearch database from the builder's own template.</summary>
    Private Function NewGeoSearchDB(ByVal name As String) As String
        Dim gse = Path.Combine(m_Dir, name)
        Using res = GetType(ExporttoGsGo.frmGeoSearch).Assembly.GetManifestResourceStream("ExporttoGsGo.XGGeoCodeTemplateDB.gse"), f = File.Create(gse)
            res.CopyTo(f)
        End Using
        Return gse
    End Function

    <Fact>
    Public Sub HostLoadsAddInFromManifestAndEveryCommandRefusesWithoutAuthorization()
        Assert.Equal({"SignIn", "butExport", "butGeoSearchBuilder", "butGsGoSearch", "butXGPublisher", "butGetMedia", "butWebMap", "butGetXY"},
                     m_AddIn.Commands.Select(Function(c) c.ID.Replace("IxtaVik_Co_ExporttoGsGo_", "")).ToArray())
        ' the startup object holds the host's application: the commands see it
        Dim export = m_AddIn.FindCommand("IxtaVik_Co_ExporttoGsGo_butExport")
        AddInHost.Update(export.Command)
        Assert.True(export.Enabled)

        For Each c In m_AddIn.Commands
            Dim shown = DialogsOf(Sub()
                                      If c.IsTool Then AddInHost.Activate(DirectCast(c.Command, Tool)) Else AddInHost.Click(DirectCast(c.Command, Button))
                                  End Sub)
            If c.ID.EndsWith("SignIn") Then
                Assert.Equal({"Not Authorized"}, shown)
            Else
                Assert.Equal({"Not properly authorized..."}, shown)
            End If
        Next
    End Sub

    <Fact>
    Public Sub ExportFormListsTheMapLayersAndExportsGeographicCoordinates()
        Dim outDir = Path.Combine(m_Dir, "out")
        Directory.CreateDirectory(outDir)
        Using frm As New ExporttoGsGo.frmExport
            frm.Show()
            Application.DoEvents()
            Dim items = frm.ListView1.Items.Cast(Of ListViewItem)().ToDictionary(Function(i) i.Text)
            Assert.Equal({"roads<ShapeFile>", "sites<ShapeFile>"}, items.Keys.OrderBy(Function(k) k).ToArray())
            Assert.Equal({"Polyline", "2", "FULLNAME", "False"}, items("roads<ShapeFile>").SubItems.Cast(Of ListViewItem.ListViewSubItem)().Skip(1).Take(4).Select(Function(s) s.Text).ToArray())

            items("roads<ShapeFile>").Checked = True
            frm.txtFolder.Text = outDir
            Dim shown = DialogsOf(Sub() frm.butExport2.PerformClick())
            Assert.Empty(shown)
        End Using
        Dim ds As New DataSet
        ds.ReadXml(Path.Combine(outDir, "roads.shp.gse.xml"), XmlReadMode.ReadSchema)
        Dim rows = ds.Tables("GsLayer").Rows.Cast(Of DataRow)().ToList()
        Assert.Equal(2, rows.Count)
        ' UTM zone 16N (600000, 4200000) is near 85.86 W, 37.94 N
        Dim x = CDbl(rows(0)("x1")), y = CDbl(rows(0)("y1"))
        Assert.InRange(x, -85.9, -85.8)
        Assert.InRange(y, 37.9, 38.0)
    End Sub

    <Fact>
    Public Sub IntersectionSearchFindsTheCrossingAndCentresTheMap()
        ' a GeoSearch database with one intersection written as the builder writes it
        Dim gse = NewGeoSearchDB("test.gse")
        Dim cn As New dotNetDataConnection5.clsGsConn5
        Assert.True(cn.ConnectADO_Access(gse))
        AddRows(cn, {({"Inter", "STREET1", "MAIN ST", "STREET2", "OAK AVE", "LOCATION", "MAIN ST & OAK AVE", "X1", 600500.0, "Y1", 4200000.0})})
        cn.CloseConnection()

        Using gs As New ExporttoGsGo.frmGeoSearch
            gs.Show()
            gs.txtGeoSearchFolder.Text = m_Dir
            ' (the list's own filling splits paths on "" only)
            gs.cboGeoSearchFile.Items.Add("test.gse")
            gs.cboGeoSearchFile.SelectedIndex = 0
            gs.txtAddressSearch.Text = "main & oak"
            gs.butAddressSearch.PerformClick()
            Application.DoEvents()
            Assert.Equal(1, gs.DataGridView2.Rows.Count)
            Assert.Equal("MAIN ST & OAK AVE", gs.DataGridView2.Rows(0).Cells("Intersection").Value)
            gs.DataGridView2.Rows(0).Selected = True
            Application.DoEvents()

        End Using
        Dim ext = m_App.MxDocument.ActiveView.Extent
        Assert.Equal(600500.0, (ext.XMin + ext.XMax) / 2, 6)
        Assert.Equal(4200000.0, (ext.YMin + ext.YMax) / 2, 6)
    End Sub

    <Fact>
    Public Sub GeoSearchBuilderWritesTheLocationsOfAPointLayer()
        Dim gse = NewGeoSearchDB("locations.gse")
        Dim builder As New ExporttoGsGo.clsXGGeoCodeDB, writable = False
        builder.OnCreate(m_App)
        Drive(Of ExporttoGsGo.frmGeoCodeDBBuilder)(AddressOf builder.OnClick,
            Sub(frm)
                frm.txtDB.Text = gse
                frm.cboLayers.SelectedIndex = frm.cboLayers.FindStringExact("sites")
                Raise(frm.cboLayers, "OnSelectionChangeCommitted")
                frm.cmdMatchAll.PerformClick()
                writable = frm.cmdWrite.Enabled
                frm.cmdWrite.PerformClick()
            End Sub)
        Assert.True(writable)
        Dim cn As New dotNetDataConnection5.clsGsConn5
        Assert.True(cn.ConnectADO_Access(gse))
        Assert.Equal({"SITES|100|MAIN ST|100 MAIN ST|600100|site-1"}, Rows(cn, "SELECT LayerName, ADD_NUM, FULLNAME, FULLADD, X1, MUID_G FROM qryaddsessions"))
        cn.CloseConnection()
    End Sub

    <Fact>
    Public Sub ExportFormLaunchesTheDeploymentToolAndWaitsForIt()
        ' a stand-in of GsGoDeployment (part 010) where the form looks for it, noting its arguments after a second
        Dim maker = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\IxtaVik", toolDir = maker & "\GeoSync Go Publish"
        Dim noted = Path.Combine(m_Dir, "launch.txt"), made = Not Directory.Exists(maker)
        Directory.CreateDirectory(toolDir)
        File.WriteAllText(toolDir & "\GsGoDeployment.exe", "#!/bin/sh" & vbLf & "sleep 1; echo ""$@"" > '" & noted & "'" & vbLf)
        Process.Start("chmod", "+x """ & Path.GetFullPath(toolDir & "\GsGoDeployment.exe") & """").WaitForExit()
        Try
            Using frm As New ExporttoGsGo.frmExport
                frm.Show()
                frm.butGeoSnap.PerformClick()
            End Using
            Assert.Equal("geosnap", File.ReadAllText(noted).Trim())
        Finally
            If made Then Directory.Delete(maker, True) Else File.Delete(toolDir & "\GsGoDeployment.exe")
        End Try
    End Sub

    <Fact>
    Public Sub GetMediaListsTheFeaturesMediaAndRecordsItThroughOdbc()
        Dim media = Path.Combine(m_Dir, "media")
        Directory.CreateDirectory(Path.Combine(media, "site-1"))
        File.WriteAllBytes(Path.Combine(media, "site-1", "photo.jpg"), New Byte(2499) {})
        Using frm As New ExporttoGsGo.frmGoMedia
            frm.Show()
            frm.TextBox1.Text = media
            ' as the tool fills the layers with muid_g and hands on an identified feature: its muid_g, name and WGS84 point
            Using export As New ExporttoGsGo.frmExport
                export.FillComboBoxWithMediaLayers(frm.ToolStripComboBox1.ComboBox, True, False)
            End Using
            frm.ToolStripComboBox1.ComboBox.SelectedIndex = 0
            frm.SetPoint(New ESRI.ArcGIS.Geometry.Point With {.X = -85.85, .Y = 37.94})
            frm.GetMediaFiles("site-1", "SCHOOL")
            ' (the name is cut at the last backslash: under Mono the listed path ends in "site-1/photo.jpg")
            Assert.Equal({"photo.jpg", "jpg", "2.5 KB", "site-1"}, frm.ListView2.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) Path.GetFileName(s.Text)).ToArray())
        End Using
        Assert.Equal("sites<ShapeFile>|-85.85|37.94", File.ReadAllText(Path.Combine(media, "site-1", "MediaXY.del")))
        Dim cn As New dotNetDataConnection5.clsGsConn5
        Assert.True(cn.ConnectADO_Access(Path.Combine(media, "MediaFeatures.mdb")))
        Dim rs = cn.GetRecordset("SELECT * FROM GsGoMediaFeatures WHERE muid_g = 'site-1'")
        Assert.Equal({"sites<ShapeFile>", "1", "-85.85"}, {rs.Fields("featurelayer").Value, rs.Fields("hasmedia").Value, rs.Fields("xlong").Value}.Select(Function(v) Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)).ToArray())
        cn.CloseConnection()
    End Sub

    <Fact>
    Public Sub GetXYShowsTheClickInEveryFormatAndTheNearestPlaceAndIntersection()
        ' a GeoSearch database with one road (MAIN ST, 101-199 on its left; not level: the search takes no level segment), one location and one intersection
        Dim gse = NewGeoSearchDB("xy.gse")
        Dim cn As New dotNetDataConnection5.clsGsConn5
        Assert.True(cn.ConnectADO_Access(gse))
        AddRows(cn, {({"RoadsLayer", "FID", 1, "FULLNAME", "MAIN ST", "LFROM", 101, "LTO", 199, "LENGTH", 500.0}),
                         ({"Pnts", "FID", 1, "X1", 600000.0, "Y1", 4200000.0, "X2", 600500.0, "Y2", 4200010.0, "LEN", 500.0, "STA", 500.0}),
                         ({"AddressSessions", "LayerName", "SITES"}),
                         ({"AddressLayer", "SessionID", 1, "FULLADD", "100 MAIN ST", "X1", 600100.0, "Y1", 4200050.0}),
                         ({"Inter", "LOCATION", "MAIN ST & OAK AVE", "X1", 600500.0, "Y1", 4200000.0})})
        cn.CloseConnection()

        Using frm As New ExporttoGsGo.frmGetXY
            frm.Show()
            frm.txtGeoSearchFolder.Text = m_Dir
            frm.cboGeoSearchFile.Items.Add("xy.gse")
            frm.cboGeoSearchFile.SelectedIndex = 0
            Raise(frm.cboGeoSearchFile, "OnTextChanged") ' (Mono's list-only combo box does not on a selection)
            frm.chkGeocodeOn.Checked = True
            ' as the tool hands on a map click
            frm.UpdateXY(New ESRI.ArcGIS.Geometry.Point With {.X = 600130.0, .Y = 4200090.0}, m_App.MxDocument)
            Assert.Equal("600130.00, 4200090.00", frm.TextBox5.Text)
            Assert.InRange(CDbl(frm.TextBox4.Text), -85.9, -85.8)
            frm.ComboBox1.SelectedIndex = 5
            Assert.Matches("^37°56'\d\d\.\d{3}"", -85°5\d'\d\d\.\d{3}""$", frm.TextBox5.Text)
            ' 130 along the road's 500 from 101 to 199, odd side; the location 50 away; the intersection within 500
            Assert.Equal({"127 MAIN ST", "MAIN ST", "100 MAIN ST (Dist: 50)", "MAIN ST & OAK AVE"}, {frm.txtAdd.Text, frm.txtStreet.Text, frm.txtAdd2.Text, frm.txtPlace.Text})
        End Using
    End Sub

    <Fact>
    Public Sub XGPublisherPublishesTheMapWithItsSettingsAndSearchFile()
        ' (paths as the user types them: the form cuts them at backslashes)
        Dim pubDir = Path.Combine(m_Dir, "pub").Replace("/", "\"), gse = NewGeoSearchDB("pub.gse").Replace("/", "\")
        Directory.CreateDirectory(pubDir)
        Dim publisher As New ExporttoGsGo.clsXGPub41, layerTree As String() = Nothing
        publisher.OnCreate(m_App)
        Drive(Of ExporttoGsGo.frmXGPub41)(AddressOf publisher.OnClick,
            Sub(frm)
                Raise(frm, "OnActivated") ' (under Xvfb with no window manager no window is activated)
                layerTree = frm.TreeView1.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray()
                frm.txtGeoSearch.Text = gse
                frm.TabControl1.SelectedTab = frm.TabPage4
                ' what choosing the .pmf path in the file dialog (Button16) leaves
                frm.txtPubPath.Text = pubDir & "\map.pmf"
                frm.butPublish.Enabled = True
                frm.butPublish.PerformClick()
            End Sub)
        Assert.Equal({"roads", "sites"}, layerTree)
        Assert.True(File.Exists(pubDir & "\map.pmf"))
        Assert.True(File.Exists(pubDir & "\XGSearchEngine\pub.gse"))
        ' the .gss beside it: the map's layers and fields, its projection, the search file by name
        Dim cn As New dotNetDataConnection5.clsGsConn5
        Assert.True(cn.ConnectADO_Access(pubDir & "\map.pmf.gss"))
        Assert.Equal({"FID", "SHAPE", "NAME", "FULLADD", "MUID_G"}, Rows(cn, "SELECT FIELD FROM XGLAYERS WHERE LAYER = 'SITES'"))
        Assert.Equal({"NAD_1983_UTM_Zone_16N|0"}, Rows(cn, "SELECT * FROM PROJECTION"))
        Assert.Equal({"pub.gse"}, Rows(cn, "SELECT value FROM settings WHERE option = 'GEOCODEPATH'"))
        cn.CloseConnection()
    End Sub

    <Fact>
    Public Sub GeoSearchBuilderWritesRoadsAndTheirIntersections()
        Dim gse = NewGeoSearchDB("roads.gse")
        Dim builder As New ExporttoGsGo.clsXGGeoCodeDB
        builder.OnCreate(m_App)
        ' (the options dialog closes with its defaults: roads, and intersections by a search around each line end)
        Drive(Of ExporttoGsGo.frmGeoCodeDBBuilder)(AddressOf builder.OnClick,
            Sub(frm)
                frm.TabControl1.SelectedIndex = 1
                Raise(frm.TabControl1, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                frm.txtDB.Text = gse
                frm.cboLayers.SelectedIndex = frm.cboLayers.FindStringExact("roads")
                Raise(frm.cboLayers, "OnSelectionChangeCommitted")
                frm.cmdMatchAll.PerformClick()
                frm.cmdWrite2.PerformClick()
            End Sub)
        Dim cn As New dotNetDataConnection5.clsGsConn5
        Assert.True(cn.ConnectADO_Access(gse))
        Assert.Equal({"MAIN ST|1|600000|4200000|600500|4200000", "OAK AVE|1|600500|4200000|600500|4200400"},
                     Rows(cn, "SELECT FULLNAME, LFROM, X1, Y1, X2, Y2 FROM RoadsLayer ORDER BY FULLNAME"))
        Assert.Equal({"MAIN ST & OAK AVE|600500|4200000", "OAK AVE & MAIN ST|600500|4200000"}, Rows(cn, "SELECT LOCATION, X1, Y1 FROM Inter ORDER BY LOCATION"))
        cn.CloseConnection()
    End Sub

    <Fact>
    Public Sub ExportFormSavesTheDeployTemplateOfTheCheckedLayers()
        ' (in the documents folder, which Mono takes from the home the runner started with; an unsaved map takes the name of the last template, Normal.mxt)
        Dim deploy = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "GeoSync Go", "Deployments", "normal.mxt.deploy.xml")
        Try
            Using frm As New ExporttoGsGo.frmExport
                frm.Show()
                frm.ListView1.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "roads<ShapeFile>").Checked = True
                Assert.StartsWith("Deploy file created.", DialogsOf(Sub() frm.butSaveTemplate.PerformClick()).Single())
            End Using
            Dim ds As New DataSet
            ds.ReadXml(deploy, XmlReadMode.ReadSchema)
            Assert.Equal({"File|roads.shp", "File|roads.dbf", "File|roads.shx", "File|roads.prj"},
                         ds.Tables("deploy").Rows.Cast(Of DataRow)().Select(Function(r) r("type") & "|" & r("name")).ToArray())
        Finally
            File.Delete(deploy)
        End Try
    End Sub

    <Fact>
    Public Sub ExportingWithNoLayerCheckedWritesNothingAndSaysNothing()
        Dim outDir = Path.Combine(m_Dir, "none")
        Directory.CreateDirectory(outDir)
        Using frm As New ExporttoGsGo.frmExport
            frm.Show()
            frm.txtFolder.Text = outDir
            Assert.Empty(DialogsOf(Sub() frm.butExport2.PerformClick()))
            Assert.True(frm.Button1.Enabled)
        End Using
        Assert.Empty(Directory.GetFileSystemEntries(outDir))
    End Sub

    <Fact>
    Public Sub QuickSearchFindsTheEntryAndCentresTheMapOnIt()
        ' a quick search file as the search builder writes it
        Dim ds As New DataSet, t = ds.Tables.Add("Search")
        For Each c In {"SearchValue", "Description", "Type"}
            t.Columns.Add(c, GetType(String))
        Next
        t.Columns.Add("Latitude", GetType(Double))
        t.Columns.Add("Longitude", GetType(Double))
        t.Rows.Add("SCHOOL", "100 MAIN ST", "sites", 37.9428820477574, -85.8604343157161)
        t.Rows.Add("OLD SCHOOL", "", "sites", 38.0, -85.0)
        ds.WriteXml(Path.Combine(m_Dir, "quick.search.xml"), XmlWriteMode.WriteSchema)
        Using gs As New ExporttoGsGo.frmGeoSearch
            gs.Show()
            gs.TabControl1.SelectedTab = gs.TabPage2
            gs.txtQuickSearchFolder.Text = m_Dir
            gs.cboQuickSearchFile.Items.Add("quick.search.xml")
            gs.cboQuickSearchFile.SelectedIndex = 0
            gs.TextBox1.Text = "sch"
            gs.Button3.PerformClick()
            Assert.Equal({"SCHOOL"}, gs.TreeView1.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray())
            gs.TreeView1.SelectedNode = gs.TreeView1.Nodes(0)
        End Using
        ' the point, projected into the map's UTM zone 16N
        Dim ext = m_App.MxDocument.ActiveView.Extent
        Assert.InRange((ext.XMin + ext.XMax) / 2, 600129.5, 600130.5)
        Assert.InRange((ext.YMin + ext.YMax) / 2, 4200089.5, 4200090.5)
    End Sub

    <Fact>
    Public Sub GeodatabaseToolsCopyACheckedShapefileLayerIntoANewFileGeodatabase()
        Dim gdbDir = Path.Combine(m_Dir, "gdb")
        Directory.CreateDirectory(gdbDir)
        Using frm As New ExporttoGsGo.frmGDBTools
            frm.Show()
            frm.lsvLayers.Items.Cast(Of ListViewItem)().First(Function(i) i.Text.StartsWith("roads")).Checked = True
            frm.txtFolder.Text = gdbDir
            frm.cboName.Text = "copy"
            Assert.Equal({"Add Layers?"}, DialogsOf(Sub() frm.butRunTool.PerformClick())) ' (closed, not Yes: no layers added)
        End Using
        Dim fc = New ESRI.ArcGIS.DataSourcesGDB.FileGDBWorkspaceFactory().OpenFromFile(Path.Combine(gdbDir, "copy.gdb"), 0)
        Dim roads = CType(fc, ESRI.ArcGIS.Geodatabase.IFeatureWorkspace).OpenFeatureClass("roads")
        Assert.Equal(2, roads.FeatureCount(Nothing))
    End Sub

    <Fact>
    Public Sub GeoSearchBuilderDeletesTheChosenSessionOnly()
        ' a GeoSearch database with one roads session and one locations session
        Dim gse = NewGeoSearchDB("sessions.gse")
        Dim cn As New dotNetDataConnection5.clsGsConn5
        Assert.True(cn.ConnectADO_Access(gse))
        AddRows(cn, {({"RoadsSessions", "LayerName", "ROADS"}), ({"RoadsLayer", "SessionID", 1, "FULLNAME", "MAIN ST"}),
                         ({"AddressSessions", "LayerName", "SITES"}), ({"AddressLayer", "SessionID", 1, "FULLADD", "100 MAIN ST"})})
        Dim builder As New ExporttoGsGo.clsXGGeoCodeDB, sessions As String() = Nothing
        builder.OnCreate(m_App)
        Drive(Of ExporttoGsGo.frmGeoCodeDBBuilder)(AddressOf builder.OnClick,
            Sub(frm)
                frm.txtDB.Text = gse
                frm.TabControl1.SelectedIndex = 3
                Raise(frm.TabControl1, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                Dim tagged = frm.TreeView1.Nodes.Cast(Of TreeNode)().SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)()).SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)()).Where(Function(n) CStr(n.Tag) <> "").ToList()
                sessions = tagged.Select(Function(n) CStr(n.Tag) & " " & n.Parent.Parent.Text).ToArray()
                frm.TreeView1.SelectedNode = tagged(1)
                frm.cmdDelete.PerformClick()
            End Sub)
        Assert.Equal({"ROADS1 Roads Layer", "PNTS1 Location Layers"}, sessions)
        Assert.Empty(Rows(cn, "SELECT * FROM AddressLayer"))
        Assert.Empty(Rows(cn, "SELECT * FROM AddressSessions"))
        Assert.Equal({"MAIN ST"}, Rows(cn, "SELECT FULLNAME FROM RoadsLayer"))
        cn.CloseConnection()
    End Sub
End Class
