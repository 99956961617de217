Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports XGGeoCodeLib5
Imports Xunit

' the tests move the working folder
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The geocoding and routing jobs of 001_XGGeoCodeLib5 on a small .gse copied from the shipped template: two roads
''' (MAIN ST east-west with two segments, OAK AVE north-south) crossing at (500, 5), one address point and a place.
''' </summary>
Public Class GeoCodeTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test gets its own GUID-named folder and
    ''' its own copy of the database.
    ''' </summary>
    Private ReadOnly m_Folder As String = Path.Combine(Path.GetTempPath(), "gsetests_" & Guid.NewGuid().ToString("N"))
    ' the code splits paths at "\" (MONO_IOMAP=all maps it to "/")
    Private ReadOnly m_Gse As String = m_Folder & "\city.gse"
    ''' <summary>
    ''' One geocoder serves the whole test, and its results carry over between some of the searches.
    ''' </summary>
    Private ReadOnly m_GC As New clsXGGeoCode
    Private ReadOnly m_Cwd As String = Environment.CurrentDirectory

    Public Sub New()
        ' With the invariant culture, numbers format with a dot, as in "10.01" and "10.05" below.
        Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
        Directory.CreateDirectory(m_Folder)
        ' the error log's fixed c:\_xgpersonallayers\common\logs is a folder of the working folder on this machine
        Environment.CurrentDirectory = m_Folder
        ' The template shipped beside the test binaries is copied, and the inserts below build the
        ' small town inside the copy.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "XGGeoCodeTemplateDB.gse"), Path.Combine(m_Folder, "city.gse"))
        Dim cn As New dotNetDataConnection5.clsGsConn5
        ' The connection must open before any insert runs.
        Assert.True(cn.ConnectADO_Access(m_Gse))
        For Each sql As String In {
            "insert into xgsuffix values ('ST', 'STREET', 'Street')", "insert into xgsuffix values ('AVE', 'AVENUE', 'Avenue')",
            "insert into xgprefix values ('N', 'NORTH', 'North')",
            "insert into roadslayer (fullname, lfrom, lto, rfrom, rto, city, state, county, zipcode, sessionid, fid, str_name, pre_dir, str_typ, oddevenl, oddevenr, reversed, low, high, length, x1, y1, x2, y2) " &
                "values ('MAIN ST', 101, 199, 100, 198, 'TOWN', 'KY', 'FAYETTE', '40500', 1, 1, 'MAIN', '', 'ST', 'O', 'E', 'N', 100, 199, 1000, 0, 0, 1000, 10)",
            "insert into roadslayer (fullname, lfrom, lto, rfrom, rto, city, state, county, zipcode, sessionid, fid, str_name, pre_dir, str_typ, oddevenl, oddevenr, reversed, low, high, length, x1, y1, x2, y2) " &
                "values ('N OAK AVE', 1, 99, 2, 98, 'TOWN', 'KY', 'FAYETTE', '40500', 1, 2, 'OAK', 'N', 'AVE', 'O', 'E', 'N', 1, 99, 1000, 495, -500, 505, 500)",
            "insert into pnts values (1, 1, 0, 0, 500, 5, 500, 500, 1)", "insert into pnts values (1, 2, 500, 5, 1000, 10, 500, 1000, 1)",
            "insert into pnts values (2, 1, 495, -500, 505, 500, 1000, 1000, 1)",
            "insert into inter (muid, street1, street2, location, x1, y1, sessionid, city, county, zipcode, state) values (1, 'MAIN ST', 'N OAK AVE', 'MAIN ST & N OAK AVE', 500, 5, 1, 'TOWN', 'FAYETTE', '40500', 'KY')",
            "insert into addresssessions (layername) values ('Addresses')",
            "insert into addresslayer (sessionid, add_num, fullname, fulladd, placename, city, county, state, zipcode, x1, y1, minx, miny, maxx, maxy) " &
                "values (1, 150, 'MAIN ST', '150 MAIN ST', 'CITY HALL', 'TOWN', 'FAYETTE', 'KY', '40500', 510, 30, 510, 30, 510, 30)"}
            ' The SQL text is passed as the assertion message, so a failing insert names itself.
            Assert.True(cn.RunQuery(sql), sql)
        Next
        ' The connection is closed before the tests open the same file through m_GC.
        cn.CloseConnection()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The search is closed and the working folder restored before the temp folder is removed,
        ' so the folder is no longer the current directory when it is deleted.
        m_GC.CloseAddressSearch()
        Environment.CurrentDirectory = m_Cwd
        ' The folder is removed by running rm and waiting for it to exit, so Dispose relies on an
        ' rm program being on the path.
        Process.Start("rm", "-rf " & m_Folder).WaitForExit()
    End Sub

    Private Function Results() As List(Of clsXGGeoCodeResults)
        ' This is a fresh snapshot of results 0 to ResultsCnt - 1, taken on every call.
        Return Enumerable.Range(0, m_GC.ResultsCnt).Select(Function(i) m_GC.GetResultsbyIndex(i)).ToList()
    End Function

    <Fact>
    Public Sub CalculateAddressInterpolatesAlongTheRoadWithSideParity()
        Assert.True(m_GC.InitializeAddressSearch(m_Gse))
        Assert.Equal("10.01", m_GC.DBVersion)
        ' left of MAIN ST (odd side 101-199), a quarter of the way along
        Assert.True(m_GC.CalculateAddress(250, 12, 300, True))
        Assert.Equal("127 MAIN ST", m_GC.CalcAddress)
        Assert.Equal("MAIN ST", m_GC.CalcStreet)
        Assert.Equal("FAYETTE", m_GC.CalcCounty)
        ' right side (even 100-198)
        m_GC.CalculateAddress(250, -5, 300, True)
        Assert.Equal("124 MAIN ST", m_GC.CalcAddress)
        ' near the crossing: the intersection, the address point and the place come back as features
        m_GC.CalculateAddress(505, 20, 100, True)
        Dim f = m_GC.CalcXGFeature
        Assert.Contains(f, Function(x) x.Type = 3 AndAlso x.FullName = "MAIN ST & N OAK AVE")
        Assert.Contains(f, Function(x) x.Type = 0 AndAlso x.FullName = "150 MAIN ST")
        Assert.StartsWith("Place: 150 MAIN ST", m_GC.CalcPlace)
    End Sub

    <Fact>
    Public Sub CalculateAddressCountsTheMilepointFromTheRoadsBeginMilepoint()
        Dim cn As New dotNetDataConnection5.clsGsConn5
        Assert.True(cn.ConnectADO_Access(m_Gse))
        ' MAIN ST gets begin and end milepoints of 10 and 10.19, so any point along it must read
        ' from 10 upward.
        Assert.True(cn.RunQuery("update roadslayer set begmp = 10, endmp = 10.19 where fid = 1"))
        cn.CloseConnection()
        Assert.True(m_GC.InitializeAddressSearch(m_Gse))
        ' 250 ft along MAIN ST
        m_GC.CalculateAddress(250, 12, 300)
        ' The expected value sits just above 10, so the count starts at begmp and not at zero.
        Assert.Equal("10.05 MP - MAIN ST", m_GC.CalcMP)
    End Sub

    <Fact>
    Public Sub CalculateAddressTakesLevelAndUprightRoads()
        ' south of town: OAK RD level at y -1000, ELM ST sloped below it, PINE ST upright at x 2000
        Dim cn As New dotNetDataConnection5.clsGsConn5
        Assert.True(cn.ConnectADO_Access(m_Gse))
        ' The three rows carry only fid, name, ranges, reversed and length; their lines come from
        ' the pnts rows.
        For Each sql As String In {
            "insert into roadslayer (fid, fullname, lfrom, lto, rfrom, rto, reversed, length) values (3, 'OAK RD', 1, 99, 2, 98, 'N', 1000)",
            "insert into roadslayer (fid, fullname, lfrom, lto, rfrom, rto, reversed, length) values (4, 'ELM ST', 201, 299, 200, 298, 'N', 1000)",
            "insert into roadslayer (fid, fullname, lfrom, lto, rfrom, rto, reversed, length) values (5, 'PINE ST', 301, 399, 300, 398, 'N', 1000)",
            "insert into pnts values (3, 1, 0, -1000, 1000, -1000, 1000, 1000, 1)", "insert into pnts values (4, 1, 0, -1088, 1000, -1078, 1000, 1000, 1)",
            "insert into pnts values (5, 1, 2000, -2000, 2000, -1000, 1000, 1000, 1)"}
            Assert.True(cn.RunQuery(sql), sql)
        Next
        cn.CloseConnection()
        Assert.True(m_GC.InitializeAddressSearch(m_Gse))
        ' (250, -980) is 20 from OAK RD at y -1000. ELM ST, running from -1088 to -1078, is near
        ' -1085.5 at x 250, about 105 away, so OAK RD is the nearer road.
        m_GC.CalculateAddress(250, -980, 300)
        Assert.Equal("27 OAK RD", m_GC.CalcAddress)
        ' (1980, -1500) is 20 from PINE ST, whose x1 and x2 are both 2000. The other roads'
        ' nearest ends, such as (1000, -1000), are about 1100 away, beyond the 600 limit.
        m_GC.CalculateAddress(1980, -1500, 600)
        Assert.Equal("PINE ST", m_GC.CalcStreet)
    End Sub

    <Fact>
    Public Sub FindAddressGivesTheAddressPointAndTheRoadPositionOfTheNumber()
        Assert.True(m_GC.InitializeAddressSearch(m_Gse))
        ' Lower case and the "street" alias are accepted, and the county follows the comma.
        m_GC.FindAddress("150 main street, fayette", 0)
        Dim r = Results()
        Dim addr = r.Single(Function(x) x.FeatureType = "ADDRESS")
        Assert.Equal("150 MAIN ST", addr.FullStreet)
        Assert.Equal("Addresses", addr.LayerName)
        ' 150 is even: right side 100-198 of a 1000 ft road, so 510.2 ft along it, 10.2 ft into the second segment
        Dim road = r.Single(Function(x) x.FeatureType = "ROAD")
        Assert.Equal("MAIN ST 150", road.FullStreet)
        ' The last argument is the number of decimal places compared. 510.2 is 500 plus the 10.2
        ' ft into the second segment, whose rise of 5 over 500 puts y at about 5.1.
        Assert.Equal(510.2, road.X1, 1)
        Assert.Equal(5.1, road.y1, 1)
        ' a number off every range and a street that is not there give nothing
        m_GC.FindAddress("150 ELM RD", 0)
        Assert.Equal(0, m_GC.ResultsCnt)
    End Sub

    <Fact>
    Public Sub StandardizeAddressSplitsPrefixNameAndStreetType()
        Assert.True(m_GC.InitializeAddressSearch(m_Gse))
        ' Worked types: prefix, name and type give 2; name and type give 4; prefix and name give
        ' 1; a bare name gives 0.
        Assert.Equal("N OAK AVE", m_GC.StandardizeAddress("n oak ave"))
        Assert.Equal("N|OAK|AVE", m_GC.StandardAddress)
        Assert.Equal(2, m_GC.StandardType)
        ' a street type alias becomes the type; the house number is taken off
        m_GC.StandardizeAddress("12 OAK AVENUE")
        Assert.Equal("OAK|AVE", m_GC.StandardAddress)
        Assert.Equal(4, m_GC.StandardType)
        Assert.Equal(12, m_GC.AddNum)
        m_GC.StandardizeAddress("N OAK")
        Assert.Equal("N|OAK", m_GC.StandardAddress)
        Assert.Equal(1, m_GC.StandardType)
        m_GC.StandardizeAddress("OAK")
        Assert.Equal(0, m_GC.StandardType)
    End Sub

    <Fact>
    Public Sub FindIntersectionSplitsTheTwoStreetsAtTheComma()
        Assert.True(m_GC.InitializeAddressSearch(m_Gse))
        ' The first two comma parts are the streets and the third is the county. Spaces around the
        ' parts are ignored.
        m_GC.FindIntersection("MAIN, OAK,FAYETTE")
        Dim r = Results()
        Assert.Equal(1, r.Count)
        Assert.Equal("INTER", r(0).FeatureType)
        Assert.Equal("MAIN ST & N OAK AVE", r(0).FullStreet)
        Assert.Equal(500.0, r(0).X1)
        ' With the order reversed nothing is found: the only intersection row has MAIN ST as
        ' street1 and N OAK AVE as street2.
        m_GC.FindIntersection("OAK,MAIN")
        Assert.Equal(0, m_GC.ResultsCnt)
    End Sub

    <Fact>
    Public Sub PlacesAndFeaturesNearAPointOrInABox()
        Assert.True(m_GC.InitializeAddressSearch(m_Gse))
        ' these searches add to the results already held
        m_GC.SearchPlaceName("hall")
        Assert.Equal("CITY HALL", Results().Single().FullStreet)
        ' (505, 25) is about 7.1 from the address point at (510, 30), inside 20, so it becomes the
        ' second held result.
        m_GC.FindXY(505, 25, 20)
        Assert.Equal("150 MAIN ST", Results().Last().FullStreet)
        Assert.Equal("ADDRESS", Results().Last().FeatureType)
        ' Nothing is added within 20 of (800, 25), so the count stays at 2.
        m_GC.FindXY(800, 25, 20)
        Assert.Equal(2, m_GC.ResultsCnt)
        ' The box adds one more result, making 3.
        m_GC.FindBox(0, 0, 600, 50)
        Assert.Equal(3, m_GC.ResultsCnt)
        ' RunGeoSearchQuery returns a raw recordset for any SQL against the open database.
        Dim rs = m_GC.RunGeoSearchQuery("select * from inter")
        Assert.Equal("MAIN ST", rs.Fields("street1").Value)
        ' A place comes back as state, place name, x and y joined with "_".
        Assert.Equal({"KY_CITY HALL_510_30"}, m_GC.GetPlaces(m_Gse))
        ' a place the builder wrote with only its name matched (no address, city, county, state or zip)
        Dim cn As New dotNetDataConnection5.clsGsConn5
        Assert.True(cn.ConnectADO_Access(m_Gse))
        ' The row carries only its name and point, so the searches below must match a place that
        ' has no address parts.
        Assert.True(cn.RunQuery("insert into addresslayer (sessionid, placename, x1, y1, minx, miny, maxx, maxy) values (1, 'TOWN PARK', 3000, 30, 3000, 30, 3000, 30)"))
        cn.CloseConnection()
        m_GC.SearchPlaceName("park")
        Assert.Equal("TOWN PARK", Results().Last().FullStreet)
        Dim n = m_GC.ResultsCnt
        ' (3000, 25) is 5 from TOWN PARK, so exactly one result is added, typed PLACE because the
        ' row has no address.
        m_GC.FindXY(3000, 25, 20)
        Assert.Equal(n + 1, m_GC.ResultsCnt)
        Assert.Equal("PLACE", Results().Last().FeatureType)
    End Sub

    <Fact>
    Public Sub FeaturesNearAPointOrInABoxOnAVersion10Database()
        Dim cn As New dotNetDataConnection5.clsGsConn5
        Assert.True(cn.ConnectADO_Access(m_Gse))
        ' With the settings' VERSION set to '10', FindXY must still return the address point with
        ' its county, and FindBox adds to the one held result, making 2.
        Assert.True(cn.RunQuery("update settings set [value] = '10' where [option] = 'VERSION'"))
        cn.CloseConnection()
        Assert.True(m_GC.InitializeAddressSearch(m_Gse))
        m_GC.FindXY(505, 25, 20)
        Assert.Equal("150 MAIN ST", Results().Single().FullStreet)
        Assert.Equal("FAYETTE", Results().Single().County)
        m_GC.FindBox(500, 20, 520, 40)
        Assert.Equal(2, m_GC.ResultsCnt)
    End Sub

    <Fact>
    Public Sub SelectPlacesReturnsThePickedPlaceAndItsPoint()
        ' The Forms timer polls every 200 ms on the thread's message loop, so it can answer
        ' frmSelect while SelectPlaces has not yet returned.
        Dim t As New Windows.Forms.Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               Dim f = Windows.Forms.Application.OpenForms.OfType(Of Windows.Forms.Form).FirstOrDefault(Function(w) w.Name = "frmSelect")
                               If f Is Nothing Then Exit Sub
                               ' The timer is stopped before anything is clicked, so it cannot act
                               ' on a later form.
                               t.Stop()
                               Dim places = CType(f.Controls.Find("ListBox1", True)(0), Windows.Forms.ListBox)
                               places.SelectedIndex = 0
                               CType(f.Controls.Find("Button2", True)(0), Windows.Forms.Button).PerformClick()
                           End Sub
        t.Start()
        Dim x, y As Double
        ' x and y are passed by reference and come back as the picked place's point, (510, 30).
        Assert.Equal("CITY HALL", m_GC.SelectPlaces(m_Gse, x, y))
        Assert.Equal(510.0, x)
        Assert.Equal(30.0, y)
    End Sub

    <Fact>
    Public Sub RoutingBuildsTheNetworkAndFollowsOneWayStreets()
        ' a square of streets south of town: 1 (0,-2000), 2 (1000,-2000), 3 (1000,-1000), 4 (0,-1000)
        Dim cn As New dotNetDataConnection5.clsGsConn5
        Assert.True(cn.ConnectADO_Access(m_Gse))
        ' The town's roads are removed, so only the four square sides form the network.
        cn.RunQuery("delete * from roadslayer")
        Dim rs = cn.GetRecordset("roadslayer")
        ' Each array holds fid, name, x1, y1, x2, y2 and length, in that order, written field by
        ' field into a new row.
        For Each r As Object() In {New Object() {1, "A ST", 0, -2000, 1000, -2000, 1000}, New Object() {2, "B ST", 1000, -2000, 1000, -1000, 1000},
                                   New Object() {3, "C ST", 0, -2000, 0, -1000, 1500}, New Object() {4, "D ST", 0, -1000, 1000, -1000, 1500}}
            rs.AddNew()
            For i As Integer = 0 To 6
                rs.Fields({"fid", "fullname", "x1", "y1", "x2", "y2", "length"}(i)).Value = r(i)
            Next
            ' An empty oneway value leaves every side open in both directions for the first build.
            rs.Fields("oneway").Value = ""
            rs.Update()
        Next
        cn.CloseConnection()
        ' the database path as this machine writes it, with "/"
        Dim rt As New clsXGRouting With {.GeoCodeDB = Path.Combine(m_Folder, "city.gse")}
        rt.BuildNetwork()
        ' BuildNetwork writes its network file beside the .gse, named after it with
        ' "_network.mdb".
        Assert.True(File.Exists(Path.Combine(m_Folder, "city_network.mdb")))
        rt.SetFrom(0, -2000)
        rt.SetTo(1000, -1000)
        Dim pathDesc() As String = Nothing
        ' pathDesc is filled by reference, one description per road taken.
        Dim pts = rt.FindShortestPath(pathDesc)
        ' from the destination back to the start, along A ST and B ST (2000 ft) rather than C and D (3000 ft)
        Assert.Equal({New Drawing.PointF(1000, -1000), New Drawing.PointF(1000, -2000), New Drawing.PointF(0, -2000)}, pts)
        Assert.Contains(pathDesc, Function(d) d.StartsWith("B ST|"))
        ' B ST made one way from its end (x2,y2) toward its start: "FT" closes the link from x1,y1 to x2,y2
        Assert.True(cn.ConnectADO_Access(m_Gse))
        ' Once B ST is closed from (1000, -2000) toward (1000, -1000), the route has to take C ST
        ' and D ST, 1500 plus 1500, or 3000 ft.
        cn.RunQuery("update roadslayer set oneway = 'FT' where fid = 2")
        cn.CloseConnection()
        File.Delete(Path.Combine(m_Folder, "city_network.mdb"))
        rt = New clsXGRouting With {.GeoCodeDB = m_Gse}
        rt.BuildNetwork()
        rt.SetFrom(0, -2000)
        rt.SetTo(1000, -1000)
        pts = rt.FindShortestPath(pathDesc)
        Assert.Equal({New Drawing.PointF(1000, -1000), New Drawing.PointF(0, -1000), New Drawing.PointF(0, -2000)}, pts)
    End Sub

    <Fact>
    Public Sub RoutingTakesTheShorterWayWhenALongRoadReachesTheDestinationFirst()
        ' 1 (0,-2000) to 2 (1000,-2000): LONG RD runs between them but is 5000 ft long (a winding road) and is listed
        ' first, so it reaches the destination first; A ST and B ST through 3 (500,-2500) are 1400 ft in all
        Dim cn As New dotNetDataConnection5.clsGsConn5
        Assert.True(cn.ConnectADO_Access(m_Gse))
        cn.RunQuery("delete * from roadslayer")
        Dim rs = cn.GetRecordset("roadslayer")
        For Each r As Object() In {New Object() {1, "LONG RD", 0, -2000, 1000, -2000, 5000}, New Object() {2, "A ST", 0, -2000, 500, -2500, 700},
                                   New Object() {3, "B ST", 500, -2500, 1000, -2000, 700}}
            rs.AddNew()
            For i As Integer = 0 To 6
                rs.Fields({"fid", "fullname", "x1", "y1", "x2", "y2", "length"}(i)).Value = r(i)
            Next
            rs.Fields("oneway").Value = ""
            rs.Update()
        Next
        cn.CloseConnection()
        Dim rt As New clsXGRouting With {.GeoCodeDB = m_Gse}
        rt.BuildNetwork()
        rt.SetFrom(0, -2000)
        rt.SetTo(1000, -2000)
        Dim pathDesc() As String = Nothing
        Dim pts = rt.FindShortestPath(pathDesc)
        ' The 1400 ft route through (500, -2500) wins over the 5000 ft road.
        Assert.Equal({New Drawing.PointF(1000, -2000), New Drawing.PointF(500, -2500), New Drawing.PointF(0, -2000)}, pts)
        ' The first description ends with the route's total, 700 plus 700, or 1400.
        Assert.Equal("Start|2|1400", pathDesc(0))
    End Sub

    <Fact>
    Public Sub RoutingToAPointBeyondEveryRoadFindsNoRoute()
        Dim rt As New clsXGRouting With {.GeoCodeDB = m_Gse}
        rt.BuildNetwork()
        rt.SetFrom(0, 0)
        ' (5000, 5000) lies far from every road end, so the start and the destination cannot be
        ' joined.
        rt.SetTo(5000, 5000)
        Dim pathDesc() As String = Nothing
        ' No route gives Nothing, not an empty array.
        Assert.Null(rt.FindShortestPath(pathDesc))
    End Sub

    <Fact>
    Public Sub RoutingBuildsTheNetworkFromAGeodatabaseQuery()
        ' a geodatabase table of lines whose shape is a shapefile polyline record
        Dim gdb As String = m_Folder & "\mains.gse"
        ' The table lives in a copy of city.gse, so the routing here never reads the town's roads.
        File.Copy(Path.Combine(m_Folder, "city.gse"), Path.Combine(m_Folder, "mains.gse"))
        Dim cn As New dotNetDataConnection5.clsGsConn5
        Assert.True(cn.ConnectADO_Access(gdb))
        Assert.True(cn.RunQuery("create table mains (objectid integer, name varchar(50), shape blob, shape_length double)"))
        Dim rs = cn.GetRecordset("mains")
        For Each m In {New With {.Id = 1, .Name = "MAIN 1", .Pts = {0.0, 0.0, 100.0, 0.0}}, New With {.Id = 2, .Name = "MAIN 2", .Pts = {100.0, 0.0, 100.0, 100.0}}}
            Dim ms As New MemoryStream, w As New BinaryWriter(ms)
            ' Each shape is a shapefile PolyLine record: type 3, a 32-byte bounding box written as
            ' zeros, one part, two points, the part starting at index 0, and then each point as
            ' two doubles.
            w.Write(3) : w.Write(New Byte(31) {}) : w.Write(1) : w.Write(2) : w.Write(0)
            For Each v In m.Pts : w.Write(v) : Next
            rs.AddNew()
            rs.Fields("objectid").Value = m.Id
            rs.Fields("name").Value = m.Name
            rs.Fields("shape").Value = ms.ToArray()
            ' Each main is given a length of 100, so the route from (0, 0) to (100, 100) is 200 in
            ' all.
            rs.Fields("shape_length").Value = 100
            rs.Update()
        Next
        cn.CloseConnection()
        Dim rt As New clsXGRouting With {.GeoCodeDB = gdb}
        ' The query, the id field and the name field select the lines and label the road
        ' descriptions, as "MAIN 2" below shows.
        rt.BuildNetworkfromGDB("select * from mains", "objectid", "name", "")
        rt.SetFrom(0, 0)
        rt.SetTo(100, 100)
        Dim pathDesc() As String = Nothing
        ' The points come back from the destination to the start, so the corner (100, 0) where the
        ' two mains meet sits between them.
        Assert.Equal({New Drawing.PointF(100, 100), New Drawing.PointF(100, 0), New Drawing.PointF(0, 0)}, rt.FindShortestPath(pathDesc))
        Assert.Contains(pathDesc, Function(d) d.StartsWith("MAIN 2|"))
    End Sub

End Class
