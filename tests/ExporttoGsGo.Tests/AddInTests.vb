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
        Dim sites As New ShapefileWriterOptions(ShapeType.Point, New DbfField() {New DbfCharacterField("NAME", 40)}) With {.Projection = UTM16N}
        Using w = Shapefile.OpenWrite(Path.Combine(Dir, "sites.shp"), sites)
            w.Geometry = f.CreatePoint(New Coordinate(600100, 4200050))
            w.Fields(0).Value = "SCHOOL"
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
        ' a GeoSearch database from the builder's own template, with one intersection written as the builder writes it
        Dim gse = Path.Combine(m_Dir, "test.gse")
        Using res = GetType(ExporttoGsGo.frmGeoSearch).Assembly.GetManifestResourceStream("ExporttoGsGo.XGGeoCodeTemplateDB.gse"), f = File.Create(gse)
            res.CopyTo(f)
        End Using
        Dim cn As New dotNetDataConnection5.clsGsConn5
        Assert.True(cn.ConnectADO_Access(gse))
        Dim rs = cn.GetRecordset("Inter")
        rs.AddNew()
        rs.Fields("STREET1").Value = "MAIN ST"
        rs.Fields("STREET2").Value = "OAK AVE"
        rs.Fields("LOCATION").Value = "MAIN ST & OAK AVE"
        rs.Fields("X1").Value = 600500.0
        rs.Fields("Y1").Value = 4200000.0
        rs.Update()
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
End Class
