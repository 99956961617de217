Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports DeedRunner10
Imports Xunit

''' <summary>
''' The deed jobs of 004_DeedRunner10, each on deed files written to a temp folder, under the invariant culture.
''' </summary>
Public Class DeedTests
    Implements IDisposable

    ''' <summary>
    ''' A fresh GUID folder per instance keeps each test's deed files apart, since xUnit builds a
    ''' new instance for every test.
    ''' </summary>
    Private ReadOnly m_Folder As String = Path.Combine(Path.GetTempPath(), "deedtests_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly m_IO As New DeedFileIO

    ' A closed 100 x 100 square and a traverse with a right curve that misses the POB by 3.
    Private Shared ReadOnly Square() As String = {"N 00 00 00  E 100.00", "N 90 00 00  E 100.00", "S 00 00 00  E 100.00", "S 90 00 00  W 100.00"}
    ''' <summary>
    ''' The third call is a right curve with chord 100, radius 100 and arc 104.72, which is a 60
    ''' degree arc.
    ''' </summary>
    Private Shared ReadOnly CurveRun() As String = {"N 30 00 00  E 100.00", "S 60 00 00  E 100.00",
                                                    "S 30 00 00  W 100.00    C R  100.00    104.72", "N 60 00 00  W  97.00"}

    Public Sub New()
        ' Every test parses and formats numbers and dates under the invariant culture, so the
        ' expected strings hold on any machine.
        Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
        Directory.CreateDirectory(m_Folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' FileClose with no arguments closes every file opened through the VB file functions,
        ' including any left open by a load that threw, so no handle blocks the folder delete.
        FileClose()
        Directory.Delete(m_Folder, True)
    End Sub

    ''' <summary>Writes a format 3 deed file: grantee, grantor, date, book, page, county, state, then the calls.</summary>
    Private Function WriteDeed3(ByVal name As String, ByVal ParamArray calls() As String) As String
        Dim f As String = Path.Combine(m_Folder, name)
        ' The seven header lines come first and each call follows on its own line.
        File.WriteAllLines(f, {"Grantee One", "Grantor Two", "1/2/1999", "B12", "P34", "Fayette", "KY"}.Concat(calls))
        Return f
    End Function

    Private Function OpenDeed3(ByVal ParamArray calls() As String) As Deed
        Dim d As New Deed
        m_IO.OpenDeedRunnerFile3(WriteDeed3("deed.txt", calls), d)
        ' The corners, points and statistics are computed only in UpdateDeed.
        m_IO.UpdateDeed(d)
        Return d
    End Function

    <Fact>
    Public Sub SplitCall_ReadsFixedColumnsOfALineAndACurve()
        Dim c As New DeedCall With {.DeedRunCall = "N 45 30 15  E 123.45"}
        m_IO.SplitCall(c)
        Assert.Equal({"N", "E"}, {c.sDir1, c.sDir2})
        ' 45 + 30/60 + 15/3600 = 45.504167 degrees.
        Assert.Equal(45.504167, c.Bearing_Deg, 6)
        Assert.Equal(123.45, c.Dist)
        Assert.Equal("N 45 30 15  E", c.Bearing_Str)
        Assert.False(c.IsCurve)

        c.DeedRunCall = CurveRun(2)
        m_IO.SplitCall(c)
        Assert.True(c.IsCurve)
        Assert.Equal("R", c.CurveDirection)
        ' For a curve, Dist holds the chord, which here equals the radius.
        Assert.Equal({100.0, 100.0, 104.72}, {c.Dist, c.CurveRadius, c.CurveArcLength})
    End Sub

    <Fact>
    Public Sub Traverse_GivesCornersClosureAreaAndExtent()
        Dim d As Deed = OpenDeed3(Square)
        ' Five corners: the POB plus the end of each of the four calls.
        Assert.Equal(5, d.Corners.Count)
        Assert.Equal("POB", d.Corners(1).Description)
        ' From the POB at 10000,10000, north 100 then east 100 reaches 10100,10100, the third
        ' corner.
        Assert.Equal(10100.0, d.Corners(3).Point.X, 6)
        Assert.Equal(10100.0, d.Corners(3).Point.Y, 6)
        Assert.Equal(0.0, d.DeedStats.Closure, 6)
        Assert.Equal(10000.0, d.DeedStats.Area, 3)
        ' 10000 square feet / 43560 = 0.229568, rounded to 0.22957 acres.
        Assert.Equal(0.22957, d.DeedStats.Acres, 5)
        ' The asserted extent is the square's bounds widened by 10: left 10000 - 10, top 10100 +
        ' 10.
        Assert.Equal({9990.0, 10110.0}, {Math.Round(d.Extent.rectLeft, 6), Math.Round(d.Extent.rectTop, 6)})
    End Sub

    <Fact>
    Public Sub Format3_ReadsHeaderPobAndCalls()
        Dim f As String = WriteDeed3("lot.txt", Square)
        Assert.True(m_IO.CheckDeedRunnerFile3(f))
        Dim d As New Deed
        m_IO.OpenDeedRunnerFile3(f, d)
        With d.DeedInfo
            Assert.Equal({"Grantee One", "Grantor Two", "1/2/1999", "B12", "P34", "Fayette", "KY"}, {.Grantee, .Grantor, .DeedDate, .DeedBook, .DeedPage, .County, .State})
        End With
        ' A format 3 file holds no POB, so the deed starts at 10000,10000.
        Assert.Equal({10000.0, 10000.0}, {d.POB.BegPnt.X, d.POB.BegPnt.Y})
        Assert.Equal(4, d.DeedCalls.Count)
        Assert.Equal(Square(3), d.DeedCalls(4).DeedRunCall)
    End Sub

    <Fact>
    Public Sub DeedRunner4_WritesAndReadsBackTwoDeeds()
        Dim deeds As New Deeds
        m_IO.OpenDeedRunnerFile3(WriteDeed3("a.txt", Square), deeds.Add("A"))
        m_IO.OpenDeedRunnerFile3(WriteDeed3("b.txt", CurveRun), deeds.Add("B"))
        ' The description of call 2 comes back on corner 3, the corner at the end of that call.
        deeds(1).DeedCalls(2).Description = "to the iron pin"
        Dim f As String = Path.Combine(m_Folder, "both.dr4")
        m_IO.SaveDeedRunnerFile(f, deeds)
        Assert.True(m_IO.FileisValidDeed4(f))

        Dim back As New Deeds
        m_IO.OpenDeedRunnerFile4(f, back)
        Assert.Equal(2, back.Count)
        ' The reloaded deeds answer to the keys DEED1 and DEED2, not to the keys "A" and "B" they
        ' were saved under.
        Assert.Equal("Grantor Two", back("DEED2").DeedInfo.Grantor)
        Assert.Equal(CurveRun(2), back(2).DeedCalls(3).DeedRunCall)
        ' The area is present right after OpenDeedRunnerFile4, with no UpdateDeed call.
        Assert.Equal(10000.0, back(1).DeedStats.Area, 3)
        Assert.Equal("to the iron pin", back(1).Corners(3).Description)
        Assert.Equal(3.0, back(2).DeedStats.Closure, 3)
    End Sub

    <Fact>
    Public Sub ExportsCsvWktAndDxfPolyline()
        Dim deeds As New Deeds
        m_IO.OpenDeedRunnerFile3(WriteDeed3("a.txt", Square), deeds.Add("A"))
        m_IO.UpdateDeed(deeds(1))
        Dim csv As String = Path.Combine(m_Folder, "a.csv"), dxf As String = Path.Combine(m_Folder, "a.dxf")
        ' The last two arguments place the POB in the output: 10000,10000 comes out as
        ' 500000,200000.
        m_IO.SaveCSVFile(csv, deeds, 500000, 200000)
        m_IO.SaveDXFFile(dxf, deeds, 500000, 200000)
        ' A missing folder is not created; the DXF save throws.
        Assert.Throws(Of DirectoryNotFoundException)(Sub() m_IO.SaveDXFFile(Path.Combine(m_Folder, "gone", "a.dxf"), deeds, 0, 0))

        Dim rows() As String = File.ReadAllLines(csv)
        Assert.Equal("wkt,location,grantor,grantee,deeddate,deedbook,deedpage,county,state,muid_g", rows(0))
        ' The cut runs through ")" plus the closing quote of the quoted WKT field.
        Dim wkt As String = rows(1).Substring(0, rows(1).IndexOf(")") + 2)
        Assert.StartsWith("""linestring (", wkt)
        ' Offset 13 skips the opening quote, "linestring" and " ("; the length minus 15 also drops
        ' the closing ")" and quote.
        Dim pts = wkt.Substring(13, wkt.Length - 15).Split(","c).Select(Function(p) String.Join(" ", p.Split(" "c).Select(Function(v) Math.Round(Val(v), 3))))
        Assert.Equal({"500000 200000", "500000 200100", "500100 200100", "500100 200000", "500000 200000"}, pts.ToArray())
        ' After the WKT come an empty location, grantor, grantee, date, book, page, county, state
        ' and an empty muid_g.
        Assert.Equal(",,Grantor Two,Grantee One,1/2/1999,B12,P34,Fayette,KY,", rows(1).Substring(wkt.Length))

        Dim lines() As String = File.ReadAllLines(dxf).Select(Function(l) l.Trim()).ToArray()
        Assert.Equal({"ENTITIES", "0", "POLYLINE", "8", "PLDEED", "66", "1", "0", "VERTEX"}, lines.Skip(3).Take(9).ToArray())
        ' Five vertices: four corners plus the repeated POB that closes the ring.
        Assert.Equal(5, lines.Count(Function(l) l = "VERTEX"))
        ' The VERTEX found from index 25 on is the north-east corner, 500100,200100; its X and Y
        ' lie 3 and 5 lines below it.
        Dim i As Integer = Array.IndexOf(lines, "VERTEX", 25)
        Assert.Equal({"10", "500100", "20", "200100"}, lines.Skip(i + 3).Take(4).Select(Function(v) If(IsNumeric(v), CStr(Math.Round(Val(v), 3)), v)).ToArray())
        Assert.Equal("EOF", lines.Last())
    End Sub

    <Fact>
    Public Sub BearingAndDmsHelpers()
        Dim u As New Utility
        ' dx 3 and dy -4 give atan(3/4) = 36.8699 degrees, 36°52'11.6"; the seconds are not
        ' rounded up.
        Assert.Equal("S 36°52'11"" E", u.GetBearing(3, -4))
        ' Quadrant 2 is the south-east one that the bearing above lies in.
        Assert.Equal(2S, u.Quad)
        Assert.Equal("36.5211", u.BearingDMS)
        Assert.Equal(" 45°30'15.000""", u.DegtoDMS(45.5041667))
        ' DMStoDeg reads "45.3015" as 45°30'15" and returns radians.
        Assert.Equal(45.504167 * Math.PI / 180, u.DMStoDeg("45.3015"), 6)
        ' A string without a decimal point gives -1.
        Assert.Equal(-1.0, u.DMStoDeg("4530"))
    End Sub

    ''' <summary>file_check takes N/S in column 1 and E/W in column 13, any case; format 3 fails at the first refused line, or when cut short in its header.</summary>
    <Fact>
    Public Sub FileCheck_RefusesMisplacedLettersAndStopsTheFormat3Load()
        Assert.True(m_IO.file_check("n 45 30 15  e 10"))
        ' Here the W sits in column 12, not 13.
        Assert.False(m_IO.file_check("S45-30-15  W 100"))
        Assert.False(m_IO.file_check(""))
        Dim d As New Deed
        Assert.Throws(Of FileNotFoundException)(Sub() m_IO.OpenDeedRunnerFile3(WriteDeed3("deed.txt", Square(0), Square(1), "", Square(2)), d))
        ' The two calls before the blank line stay loaded.
        Assert.Equal(2, d.DeedCalls.Count)
        ' The header is not stored into DeedInfo when the load stops at a refused line.
        Assert.Null(d.DeedInfo.Grantor)
        File.WriteAllLines(Path.Combine(m_Folder, "short.txt"), {"Grantee One", "Grantor Two"})
        Assert.Throws(Of FileNotFoundException)(Sub() m_IO.OpenDeedRunnerFile3(Path.Combine(m_Folder, "short.txt"), New Deed))
    End Sub

    ''' <summary>TestCorner and CalculateCorners2 on a deed whose corners are already worked out start its corners afresh.</summary>
    <Fact>
    Public Sub TestCornerAndCalculateCorners2_RedoADeedWithCorners()
        Dim d As Deed = OpenDeed3(Square)
        ' TestCorner rebuilds the corners rather than adding to those UpdateDeed made, so the
        ' count stays at five.
        m_IO.TestCorner(d)
        Assert.Equal(5, d.Corners.Count)
        Assert.Equal(10000.0, d.DeedStats.Area, 3)
        m_IO.CalculateCorners2(d)
        Assert.Equal(5, d.Corners.Count)
    End Sub

    ''' <summary>Central angle, chord, bulge, arc midpoint, densified points and the closure of a run with a curve.</summary>
    <Fact>
    Public Sub CurveGeometry_OfARightCurve()
        Dim d As Deed = OpenDeed3(CurveRun)
        Dim c As DeedCall = d.DeedCalls(3)
        ' 2 × asin(50 / 100) = 60 degrees = 1.0472 radians.
        Assert.Equal(1.0472, c.CurveCentralAngle, 4)
        ' tan(60° / 4) = tan 15° = 0.26795, negative for this right curve.
        Assert.Equal(-0.26795, c.CurveBulge, 5)
        Assert.Equal(905.876, c.CurveArea, 3)
        Assert.Equal(100.0, Math.Sqrt((c.BegPnt.X - c.CurveCenterCoord.X) ^ 2 + (c.BegPnt.Y - c.CurveCenterCoord.Y) ^ 2), 3)
        ' CurveTestCoord lies on the arc, at the radius from the centre like the begin point.
        Assert.Equal(100.0, Math.Sqrt((c.CurveTestCoord.X - c.CurveCenterCoord.X) ^ 2 + (c.CurveTestCoord.Y - c.CurveCenterCoord.Y) ^ 2), 3)
        Assert.Equal(64, d.DeedPoints.Count)
        Assert.Equal(3.0, d.DeedStats.Closure, 3)
        ' The run ends 3 short of the POB along the last call's N 60 W bearing, so the gap is
        ' reported on that bearing.
        Assert.Equal("N 60°00'00"" W", d.DeedStats.ErrorBearing)

        ' The same call edited into a line is a line again: no bulge left for the DXF.
        c.DeedRunCall = "S 30 00 00  W 100.00"
        m_IO.UpdateDeed(d)
        Assert.Equal(0.0, c.CurveBulge)
        ' Without the curve, the points are just the four corners plus the closing POB.
        Assert.Equal(5, d.DeedPoints.Count)
    End Sub

    ''' <summary>A hand-written format 4 file: keys in any case, sections in any order, a colon inside a value, empty values.</summary>
    <Fact>
    Public Sub Format4_ReadsLooseFilesAndEmptyValuesStayExportable()
        Dim f As String = Path.Combine(m_Folder, "loose.dr4")
        File.WriteAllLines(f, {"deedrunner 4", "deeds:1", "[DEED:1]", "[DEEDCALLS]", Square(0), Square(1), Square(2), Square(3),
                               "[pob]", "x:5000", "y:7000", "Description:iron pin: NE corner", "rotation:12.5",
                               "[DEEDINFO]", "grantor:Smith", "LOCATION:", "[ENDDEED]"})
        Dim deeds As New Deeds
        m_IO.OpenDeedRunnerFile4(f, deeds)
        With deeds(1)
            ' Keys such as "x" and "rotation" are matched in any case, and "[pob]" may come after
            ' "[DEEDCALLS]".
            Assert.Equal({5000.0, 7000.0, 12.5}, {.POB.BegPnt.X, .POB.BegPnt.Y, .POB.Rotation})
            ' The value splits only at the first colon, so "iron pin: NE corner" stays whole.
            Assert.Equal("iron pin: NE corner", .POB.Description)
            ' Corner 3 is the POB's 5000 plus the square's 100 east.
            Assert.Equal(5100.0, .Corners(3).Point.X, 6)
            Assert.Equal("Smith", .DeedInfo.Grantor)
        End With

        ' Saved again, the empty fields come back empty, so the CSV export still has every column.
        m_IO.SaveDeedRunnerFile(f, deeds)
        Dim back As New Deeds
        m_IO.OpenDeedRunnerFile4(f, back)
        ' The empty LOCATION value is read back as an empty string.
        Assert.Equal("", back(1).DeedInfo.Location)
        m_IO.SaveCSVFile(Path.Combine(m_Folder, "loose.csv"), back, 10000, 10000)
        ' The quoted WKT ends the first field; then come an empty location, Smith and seven more
        ' empty fields.
        Assert.EndsWith(""",,Smith,,,,,,,", File.ReadAllLines(Path.Combine(m_Folder, "loose.csv"))(1))
    End Sub

    ''' <summary>The form opened the way GalbeVel opens it, on a folder holding a format 3 deed file.</summary>
    <Fact>
    Public Sub frmDeedRunner_ListsOpensEditsSavesAndReportsClosing()
        WriteDeed3("lot1.txt", Square)
        File.WriteAllText(Path.Combine(m_Folder, "notes.txt"), "not a deed")
        Dim closed As Boolean = False
        Dim frm As New frmDeedRunner
        AddHandler frm.DeedRunnerClosed, Sub() closed = True
        ' The argument holds two paths separated by "|": the deed folder, then a second folder.
        frm.StartApplication(m_Folder & "|" & Path.Combine(m_Folder, "OSGeo4W64"))
        frm.Show()
        ' notes.txt fails the deed file check and is not listed.
        Assert.Equal({"lot1.txt"}, frm.lstFiles.Items.Cast(Of String)().ToArray())

        frm.lstFiles.SelectedIndex = 0
        Assert.Equal(4, frm.lstCalls.Items.Count)
        Assert.Equal(5, frm.lstCorners.Items.Count)
        Assert.Contains("Closure: 0.000", frm.labStats.Text)
        Assert.Contains("Area: 10000.000", frm.labStats.Text)

        frm.lstCalls.SelectedIndex = 3
        frm.btnDelete.PerformClick()
        ' Without the west side the run ends at 10100,10000, 100 from the POB.
        Assert.Contains("Closure: 100.000", frm.labStats.Text)
        frm.txtCall.Text = "S 45 00 00  W 100.00"
        frm.btnAdd.PerformClick()
        frm.txtCall.Text = "S45-00-00  W 100.00"
        frm.btnAdd.PerformClick()
        ' The first Add takes the call back to four; the second is refused because its E/W letter
        ' is not in column 13.
        Assert.Equal(4, frm.lstCalls.Items.Count)

        frm.txtFileName.Text = "lot1.dr4"
        WriteDeed3("lot2.txt", Square(0), Square(1), "S45-00-00  W 100.00")
        frm.btnSave.PerformClick()
        ' lot2.txt is listed even though its third line would be refused on opening.
        Assert.Equal({"lot1.dr4", "lot1.txt", "lot2.txt"}, frm.lstFiles.Items.Cast(Of String)().ToArray())
        ' Line index 22 of the saved file holds the call added above.
        Assert.Equal("S 45 00 00  W 100.00", File.ReadAllLines(Path.Combine(m_Folder, "lot1.dr4"))(22))

        ' A save into a missing folder and a format 3 file with a refused call line are reported as failures.
        frm.txtFileName.Text = "gone\lot1.dr4"
        frm.btnSave.PerformClick()
        Assert.StartsWith("Could not save", frm.labStatus.Text)
        frm.lstFiles.SelectedIndex = 2
        ' Selecting lot2.txt fails at its refused call and reports it in labStatus.
        Assert.StartsWith("Could not open", frm.labStatus.Text)

        frm.Close()
        Assert.True(closed)
    End Sub

End Class
