' Turns deed calls, which are fixed-column bearing and distance text lines, into coordinates, and
' moves deeds between files. SplitCall parses a call's text into fields, and UpdateDeed runs it
' over every call before CalculateCorners walks the calls from the POB. CalculateCorners fills in
' curve geometry, builds corners and a densified point list, and has DeedStatistics set closure
' and area. Deeds load from a seven-line-header format (OpenDeedRunnerFile3) or from the keyed,
' sectioned format 4 that SaveDeedRunnerFile writes, and the first deed can be exported as CSV
' with WKT or as a DXF polyline. File I/O goes through VB file numbers: 1 for reading, 2 for
' format 4 writing and 3 for DXF. Many readers first call FileClose() with no argument, which
' closes every open file, so reads and writes must not be interleaved; Option Compare Text makes
' every string comparison here case-insensitive, so "n", "[pob]" or "deedrunner 4" match their
' upper-case forms.
Option Compare Text

Imports System.IO
Imports Scripting


''' <summary>
''' Gives the class the COM ProgId "DeedFileIO_NET.DeedFileIO", the name COM clients use to create
''' it once the assembly is registered for COM interop.
''' </summary>
<System.Runtime.InteropServices.ProgId("DeedFileIO_NET.DeedFileIO")> _
Public Class DeedFileIO
    ''' <summary>
    ''' Base folder that ClearShapeDirectory appends "\shape" to before deleting that folder's
    ''' files.
    ''' </summary>
    Private mvarAppPath As String

    Public Property AppPath() As String
        Get
            Return mvarAppPath
        End Get
        Set(ByVal value As String)
            mvarAppPath = value
        End Set
    End Property

    ''' <summary>
    ''' Checks one format 3 call line by its fixed columns: column 1 must be N or S and column 13
    ''' must be E or W, compared case-insensitively. A blank or short line fails at column 1. On
    ''' failure it calls FileClose() with no argument, which closes every open file, the caller's
    ''' included.
    ''' </summary>
    Function file_check(ByRef t_str As String) As Boolean
        Dim t_deg As String
        Dim t_dist As String
        Dim t_min As String
        Dim t_direction2 As String
        Dim t_dir1 As String
        Dim t_sec As String
        file_check = True

        'check t_dir1
        t_dir1 = Left(t_str, 1)
        If Not (t_dir1 = "N" Or t_dir1 = "S") Then GoTo file_err
        t_deg = Mid(t_str, 3, 2)
        t_min = Mid(t_str, 6, 2)
        t_sec = Mid(t_str, 9, 2)
        t_direction2 = Mid(t_str, 13, 1)
        If Not (t_direction2 = "E" Or t_direction2 = "W") Then GoTo file_err
        t_dist = Val(Mid(t_str, 15))
        GoTo done
file_err:
        file_check = False
        FileClose()
        Exit Function
done:

    End Function

    ''' <summary>
    ''' Raised with the updated deed at the end of TestCorner and nowhere else in this class;
    ''' CalculateCorners and CalculateCorners2 do the same work without raising it.
    ''' </summary>
    Event DeedUpdated(ByVal argDeed As Deed)

    Public Sub SaveShapeFile(ByRef ShapeFileName As String, ByRef Deed As Deed, ByRef ShapeType As Integer)

    End Sub
    Public Sub SaveCallstoShapeFile(ByRef ShapeFileName As String, ByRef Deed As Deed)

    End Sub
    Public Sub SaveCornerstoShapeFile(ByRef ShapeFileName As String, ByRef Deed As Deed)

    End Sub


    ''' <summary>
    ''' Sets closure and area from the corners CalculateCorners built, so it must run after the
    ''' closing corner is added. Corners(1) sits at the POB and the last corner at the last call's
    ''' end point. For a deed that closes, both hold the same coordinates, so the shoelace term
    ''' between them is zero and the repeated point adds no area.
    ''' </summary>
    Private Sub DeedStatistics(ByRef Deed As Deed)
        Dim SumX1Y2 As Double
        Dim SumX2Y1 As Double
        Dim AreaSquareFeet As Double
        Dim AreaAcres As Double

        Dim sum_1 As Double, sum_2 As Double, aID As Integer, num_points As Integer
        Dim pointArr() As Point2d

        Dim util As New Utility
        Dim dx As Double, dy As Double

        ' The last corner is where the traverse actually ends, and its distance from POB.BegPnt is
        ' the closure. Example: an end at (10000.3, 9999.6) against a POB of (10000, 10000) gives
        ' dx = -0.3, dy = 0.4 and a closure of 0.5.
        Dim Xpob1 As Double = Deed.Corners(Deed.Corners.Count).Point.X

        Dim Ypob1 As Double = Deed.Corners(Deed.Corners.Count).Point.Y

        Dim dist As Double = ((Xpob1 - Deed.POB.BegPnt.X) ^ 2 + (Ypob1 - Deed.POB.BegPnt.Y) ^ 2) ^ 0.5
        dx = Deed.POB.BegPnt.X - Xpob1
        dy = Deed.POB.BegPnt.Y - Ypob1
        Deed.DeedStats.Closure = dist
        Deed.DeedStats.DeedError = New Point2d
        Deed.DeedStats.DeedError.X = dx
        Deed.DeedStats.DeedError.Y = dy
        ' ErrorBearing is only set when there is a gap, so a deed that closes exactly keeps
        ' whatever ErrorBearing it already had.
        If dist <> 0 Then Deed.DeedStats.ErrorBearing = util.GetBearing(dx, dy)
        SumX1Y2 = 0
        SumX2Y1 = 0
        sum_1 = 0
        sum_2 = 0
        ' pointArr is used 1-based to match Corners; slot 0 stays empty.
        ReDim pointArr(Deed.Corners.Count)

        For Each c As Corner In Deed.Corners
            aID += 1
            pointArr(aID) = c.Point
        Next
        num_points = aID

        ' ---------------------------------------------------------------------------
        ' Get sum_1.
        ' ---------------------------------------------------------------------------

        For aID = 1 To num_points - 1
            ' Shoelace formula: sum_1 adds x(i)·y(i+1) and sum_2 adds x(i+1)·y(i) around the
            ' polygon.
            sum_1 = sum_1 + (pointArr(aID).X * pointArr(aID + 1).Y)
        Next

        ' Closing term for the edge from the last point back to the first; sum_2 gets the matching
        ' term after its loop.
        sum_1 = sum_1 + pointArr(num_points).X * pointArr(1).Y

        ' ---------------------------------------------------------------------------
        ' Get sum_2.
        ' ---------------------------------------------------------------------------

        For aID = 1 To num_points - 1
            sum_2 = sum_2 + (pointArr(aID + 1).X * pointArr(aID).Y)
        Next

        sum_2 = sum_2 + pointArr(1).X * pointArr(num_points).Y

        ' Half of |sum_1 - sum_2| is the area in square units, and 43560 square feet make an acre.
        ' Example: the square (0,0), (100,0), (100,100), (0,100) gives sum_1 = 20000 and sum_2 =
        ' 0, so Area = 10000 and Acres ≈ 0.2296. Abs gives the same result whichever way the
        ' corners run.
        AreaAcres = Math.Abs((sum_1 - sum_2) / (2 * 43560))
        AreaSquareFeet = AreaAcres * 43560
        Deed.DeedStats.Area = AreaSquareFeet
        Deed.DeedStats.Acres = AreaAcres

    End Sub

    ''' <summary>
    ''' Walks the calls from the POB, giving each call a begin point, an end point and a number, and
    ''' fills in geometry for curve calls. It then adds corners (one per call start plus one at the
    ''' final end point), copies descriptions onto them, runs DeedStatistics, rebuilds DeedPoints
    ''' with curves split into about one-degree pieces, and sets Extent. It reads Bearing_Rad, Dist,
    ''' sDir1, sDir2 and the curve fields that SplitCall sets, which is why UpdateDeed runs
    ''' SplitCall on every call first.
    ''' </summary>
    Friend Sub CalculateCorners(ByVal argDeed As Deed)

        Dim newpnt As Point2d
        Dim aCGeometry As cGeometry
        Dim pntID As Integer, numTimes As Integer
        Dim newX As Double
        Dim newY As Double
        Dim radius As Double
        Dim POB As POB, tX As Double, tY As Double, cnt As Integer, tempPoint As New Point2d, point As Point2d
        Dim curveX As Double, curveY As Double
        Dim util As New Utility, newCorner As Corner
        Dim tExtent As New Rectangle

        POB = argDeed.POB
        ' tX and tY carry the running position, and each call starts where the previous one ended,
        ' so an error in one call shifts every later point.
        tX = POB.BegPnt.X
        tY = POB.BegPnt.Y
        cnt = 0
        argDeed.Corners = Nothing
        Debug.WriteLine(argDeed.Corners.Count)
        ' With no calls the method returns right after Corners is set to Nothing; points,
        ' statistics and Extent are not recomputed.
        If argDeed.DeedCalls.Count = 0 Then Exit Sub
        For Each c As DeedCall In argDeed.DeedCalls
            cnt += 1
            c.BegPnt = New Point2d
            c.BegPnt.X = tX
            c.BegPnt.Y = tY
            c.Call_ID = Format(cnt)
            ' Bearings are quadrant bearings measured from north or south toward east or west. The
            ' cosine of the angle therefore moves Y and the sine moves X, with N and E adding and
            ' S and W subtracting. Example: N 45°00'00" E for 100 from (10000, 10000) ends at
            ' about (10070.71, 10070.71). A direction letter other than these leaves that axis
            ' unchanged.
            Select Case c.sDir1
                Case "N"
                    tY += Math.Cos(c.Bearing_Rad) * c.Dist
                Case "S"
                    tY -= Math.Cos(c.Bearing_Rad) * c.Dist
            End Select 'Dir1
            Select Case c.sDir2
                Case "E"
                    tX += (Math.Sin(c.Bearing_Rad) * c.Dist)
                Case "W"
                    tX -= (Math.Sin(c.Bearing_Rad) * c.Dist)
            End Select 'Dir2
            c.endPnt = New Point2d
            c.endPnt.X = tX
            c.endPnt.Y = tY
            ' One corner per call, placed at the call's begin point and numbered like the call;
            ' the end of the last call gets its own corner after the loop.
            newCorner = argDeed.Corners.Add("")
            Debug.WriteLine(argDeed.Corners.Count)
            newCorner.Point = c.BegPnt
            newCorner.CornerNumber = cnt
            ' SplitCall sets CurveDirection only when column 25 holds "C", so straight lines skip
            ' this block.
            If c.CurveDirection IsNot Nothing Then
                Dim ctPoint As New Point2d
                ' Midpoint of the chord from begin to end; below, the call's Dist is used as the
                ' chord length.
                ctPoint.Y = ((c.endPnt.Y - c.BegPnt.Y) / 2) + c.BegPnt.Y
                ctPoint.X = ((c.endPnt.X - c.BegPnt.X) / 2) + c.BegPnt.X
                c.CurveChordMidCoord = ctPoint

                ' ca is half the central angle in radians (arc length over radius, halved). The
                ' middle ordinate is M = R(1 - cos ca), and the segment area is the sector
                ' (Δ/2)·R² less the triangle (chord/2)·(R - M). Example: R = 100 and arc = 157.08
                ' give ca = 0.7854, Δ = π/2, M = 29.29 and chord 141.42, so the sector is 7853.98,
                ' the triangle 5000 and CurveArea ≈ 2853.98. A CurveRadius of 0 makes these values
                ' infinite or NaN.
                Dim ca As Double = c.CurveArcLength / (2 * c.CurveRadius)
                Dim CApartA As Double
                Dim CApartB As Double
                c.CurveCentralAngle = 2 * ca
                c.CurveMiddleOrdinant = c.CurveRadius * (1 - Math.Cos(ca))
                CApartA = ((c.CurveCentralAngle / 2) * (c.CurveRadius ^ 2))
                CApartB = (c.Dist / 2) * (c.CurveRadius - c.CurveMiddleOrdinant)
                c.CurveArea = CApartA - CApartB
                ' CurveTestCoord is the arc's midpoint: the chord midpoint pushed out by M, at
                ' right angles to the chord, on the side curve1 picks for CurveDirection. For "L"
                ' that is to the right of travel, where a left-turning arc bulges. In the example
                ' above it lies 29.29 from the chord midpoint.
                curve1(c.CurveMiddleOrdinant,
                       c.BegPnt.X,
                       c.BegPnt.Y,
                       c.CurveChordMidCoord.X,
                       c.CurveChordMidCoord.Y,
                       c.CurveDirection,
                       curveX,
                       curveY)
                ctPoint = New Point2d
                ctPoint.X = curveX
                ctPoint.Y = curveY
                c.CurveTestCoord = ctPoint
                Dim flip As String
                ' Bulge is tan(Δ/4): positive for "L" and negative otherwise, the sign used by DXF
                ' group 42, where positive means counterclockwise. Example: Δ = π/2 gives ±0.4142.
                ' flip names the opposite side, where the center lies.
                If c.CurveDirection = "L" Then
                    c.CurveBulge = Math.Tan(c.CurveCentralAngle / 4)
                    flip = "R"
                Else
                    c.CurveBulge = Math.Tan(c.CurveCentralAngle / 4) * -1
                    flip = "L"
                End If

                ' The center lies on the side opposite the bulge, R - M from the chord midpoint,
                ' which equals R·cos(Δ/2); with R = 100 and Δ = π/2 that is 70.71.
                curve1(c.CurveRadius - c.CurveMiddleOrdinant,
                       c.BegPnt.X,
                       c.BegPnt.Y,
                       c.CurveChordMidCoord.X,
                       c.CurveChordMidCoord.Y,
                       flip,
                       curveX,
                       curveY)
                ctPoint = New Point2d
                ctPoint.X = curveX
                ctPoint.Y = curveY
                c.CurveCenterCoord = ctPoint

                Dim bradians As Double, eradians As Double
                ' Angles of the begin and end points seen from the center, measured
                ' counterclockwise from +X in the range 0 to 2π, as CurveAngle computes them.
                CurveAngle(c.CurveCenterCoord.X, c.CurveCenterCoord.Y, c.BegPnt.X, c.BegPnt.Y, bradians)
                CurveAngle(c.CurveCenterCoord.X, c.CurveCenterCoord.Y, c.endPnt.X, c.endPnt.Y, eradians)
                Dim TestAngle As Double
                TestAngle = bradians - eradians
                ' tvalue compares the plain difference of the two angles with the central angle. A
                ' gap within 1 radian means the arc does not cross angle 0, so the smaller angle
                ' is the start; otherwise the arc wraps through 0 and the larger angle is the
                ' start. Either way, sweeping counterclockwise from start to end covers the arc.
                ' Example: begin 350°, end 10° and Δ = 20° give TestAngle ≈ 5.93 rad and tvalue ≈
                ' -5.59, so the start is 350° and the end 10°. If TestAngle is 0 or |tvalue| is
                ' exactly 1, no branch assigns.
                Dim tvalue As Double = c.CurveCentralAngle - Math.Abs(TestAngle)

                '1 use TestAngle to assign start/stop azimuths
                If Math.Abs(tvalue) < 1 And TestAngle > 0 Then
                    c.CurveStartAzimuth = eradians
                    c.CurveEndAzimuth = bradians
                End If
                If Math.Abs(tvalue) < 1 And TestAngle < 0 Then
                    c.CurveStartAzimuth = bradians
                    c.CurveEndAzimuth = eradians
                End If
                If Math.Abs(tvalue) > 1 And TestAngle < 0 Then
                    c.CurveStartAzimuth = eradians
                    c.CurveEndAzimuth = bradians
                End If

                If Math.Abs(tvalue) > 1 And TestAngle > 0 Then
                    c.CurveStartAzimuth = bradians
                    c.CurveEndAzimuth = eradians
                End If
                Dim d1 As Double
                ' d1 is the middle ordinate of half the arc, whose half-angle is ca/2; it pushes
                ' the quarter-chord midpoints out onto the arc.
                d1 = c.CurveRadius * (1 - Math.Cos(ca / 2))
                Dim y2 As Double, x2 As Double


                ' Curve1Coord is the midpoint of the chord from the begin point to the arc
                ' midpoint, pushed out by d1 on the CurveDirection side.
                y2 = ((c.CurveTestCoord.Y - c.BegPnt.Y) / 2) + c.BegPnt.Y
                x2 = ((c.CurveTestCoord.X - c.BegPnt.X) / 2) + c.BegPnt.X

                curve1(d1, c.BegPnt.X, c.BegPnt.Y, x2, y2, c.CurveDirection, curveX, curveY)
                ctPoint = New Point2d
                ctPoint.X = curveX
                ctPoint.Y = curveY
                c.Curve1Coord = ctPoint

                ' Curve2Coord takes the midpoint of the chord from the arc midpoint to the end and
                ' pushes it out by d1; curve1 is still given BegPnt as its reference point for the
                ' offset direction.
                y2 = ((c.endPnt.Y - c.CurveTestCoord.Y) / 2) + c.CurveTestCoord.Y
                x2 = ((c.endPnt.X - c.CurveTestCoord.X) / 2) + c.CurveTestCoord.X
                curve1(d1, c.BegPnt.X, c.BegPnt.Y, x2, y2, c.CurveDirection, curveX, curveY)
                ctPoint = New Point2d
                ctPoint.X = curveX
                ctPoint.Y = curveY
                c.Curve2Coord = ctPoint

            End If
        Next
        ' Closing corner at the last call's end point, numbered one past the last call. When the
        ' traverse closes it sits on the POB; otherwise its distance from the POB is the closure
        ' DeedStatistics reports.
        newCorner = argDeed.Corners.Add("")
        newCorner.Point = argDeed.DeedCalls(argDeed.DeedCalls.Count).endPnt
        cnt += 1
        newCorner.CornerNumber = cnt
        tempPoint = Nothing
        point = Nothing
        ' Corner i, from 2 up, is where call i-1 ends, so it takes that call's description; corner
        ' 1 is the POB and takes the POB's description.
        For i As Integer = 2 To argDeed.Corners.Count
            argDeed.Corners(i).Description = argDeed.DeedCalls(i - 1).Description
        Next
        argDeed.Corners(1).Description = argDeed.POB.Description
        ' Must follow the closing corner, since DeedStatistics reads the last corner as the
        ' traverse end.
        DeedStatistics(argDeed)
        argDeed.DeedPoints = Nothing
        argDeed.DeedPoints = New DeedPoints
        aCGeometry = New cGeometry
        ' DeedPoints is the drawable outline: each call's begin point, interior arc points for
        ' curves, and finally the last end point. SaveCSVFile writes these points.
        For Each c As DeedCall In argDeed.DeedCalls
            point = argDeed.DeedPoints.Add("")
            point.X = c.BegPnt.X
            point.Y = c.BegPnt.Y
            If c.IsCurve Then

                ' One segment per whole degree of central angle. Δ = 90° gives numTimes = 90, and
                ' the loop below adds 89 interior points; the arc's end comes from the next call's
                ' begin point or from the final point. A curve under 1° gives numTimes = 0: the
                ' Double divisions then yield infinities or NaN, and the loop adds no points.
                numTimes = Int(c.CurveCentralAngle * 180 / 3.1415926536)
                pntID += 1
                ' newX and newY step along the chord in numTimes equal parts, and each step point
                ' is handed on with the center and radius.
                newX = (c.endPnt.X - c.BegPnt.X) / numTimes
                newY = (c.endPnt.Y - c.BegPnt.Y) / numTimes
                newpnt = New Point2d
                newpnt.X = c.BegPnt.X
                newpnt.Y = c.BegPnt.Y
                ' radius is passed to MSLineLength with BegPnt and CurveCenterCoord, and the same
                ' radius serves every interior point of this curve.
                aCGeometry.MSLineLength(radius, c.BegPnt.X, c.BegPnt.Y, c.CurveCenterCoord.X, c.CurveCenterCoord.Y)

                For i As Integer = 0 To numTimes - 2
                    newpnt.X = newpnt.X + newX
                    newpnt.Y = newpnt.Y + newY
                    Dim pntq As New Point2d
                    ' pntq's coordinates go to MSLinePointCompute together with radius, the center
                    ' and the current step point, and are then added to DeedPoints.
                    aCGeometry.MSLinePointCompute(pntq.X, pntq.Y, radius, 0, c.CurveCenterCoord.X, c.CurveCenterCoord.Y, newpnt.X, newpnt.Y)

                    point = argDeed.DeedPoints.Add("")
                    point.X = pntq.X
                    point.Y = pntq.Y

                Next

            End If
        Next
        ' Final point at the traverse end; it coincides with the POB only when the closure is
        ' zero.
        point = argDeed.DeedPoints.Add("")
        point.X = argDeed.DeedCalls(argDeed.DeedCalls.Count).endPnt.X
        point.Y = argDeed.DeedCalls(argDeed.DeedCalls.Count).endPnt.Y
        If argDeed.Extent Is Nothing Then argDeed.Extent = New Rectangle
        ' Extent is taken from util.GetDeedExtents once DeedPoints and the corners are in place.
        tExtent = util.GetDeedExtents(argDeed)
        argDeed.Extent = tExtent

    End Sub

    ''' <summary>
    ''' Does the same corner, curve and point computation as CalculateCorners. DeedUpdated is raised
    ''' once extents are set.
    ''' </summary>
    Friend Sub TestCorner(ByVal argDeed As Deed)
        Dim newpnt As Point2d
        Dim aCGeometry As cGeometry
        Dim pntID As Integer, numTimes As Integer
        Dim newX As Double
        Dim newY As Double
        Dim radius As Double
        Dim POB As POB, tX As Double, tY As Double, cnt As Integer, tempPoint As New Point2d, point As Point2d
        Dim curveX As Double, curveY As Double
        Dim util As New Utility, newCorner As Corner
        Dim tExtent As New Rectangle
        Debug.WriteLine("test")
        POB = argDeed.POB
        tX = POB.BegPnt.X
        tY = POB.BegPnt.Y
        cnt = 0
        argDeed.Corners = Nothing
        ' Unlike CalculateCorners there is no empty-calls check here, so callers must pass a deed
        ' with at least one call: the last call is read by index after the loop.
        For Each c As DeedCall In argDeed.DeedCalls
            cnt += 1
            c.BegPnt = New Point2d
            c.BegPnt.X = tX
            c.BegPnt.Y = tY
            c.Call_ID = Format(cnt)
            Select Case c.sDir1
                Case "N"
                    tY += Math.Cos(c.Bearing_Rad) * c.Dist
                Case "S"
                    tY -= Math.Cos(c.Bearing_Rad) * c.Dist
            End Select 'Dir1
            Select Case c.sDir2
                Case "E"
                    tX += (Math.Sin(c.Bearing_Rad) * c.Dist)
                Case "W"
                    tX -= (Math.Sin(c.Bearing_Rad) * c.Dist)
            End Select 'Dir2
            c.endPnt = New Point2d
            c.endPnt.X = tX
            c.endPnt.Y = tY
            newCorner = argDeed.Corners.Add("")
            newCorner.Point = c.BegPnt
            newCorner.CornerNumber = cnt
            If c.CurveDirection IsNot Nothing Then
                Dim ctPoint As New Point2d
                ctPoint.Y = ((c.endPnt.Y - c.BegPnt.Y) / 2) + c.BegPnt.Y
                ctPoint.X = ((c.endPnt.X - c.BegPnt.X) / 2) + c.BegPnt.X
                c.CurveChordMidCoord = ctPoint

                Dim ca As Double = c.CurveArcLength / (2 * c.CurveRadius)
                Dim CApartA As Double
                Dim CApartB As Double
                c.CurveCentralAngle = 2 * ca
                c.CurveMiddleOrdinant = c.CurveRadius * (1 - Math.Cos(ca))
                CApartA = ((c.CurveCentralAngle / 2) * (c.CurveRadius ^ 2))
                CApartB = (c.Dist / 2) * (c.CurveRadius - c.CurveMiddleOrdinant)
                c.CurveArea = CApartA - CApartB
                curve1(c.CurveMiddleOrdinant,
                       c.BegPnt.X,
                       c.BegPnt.Y,
                       c.CurveChordMidCoord.X,
                       c.CurveChordMidCoord.Y,
                       c.CurveDirection,
                       curveX,
                       curveY)
                ctPoint = New Point2d
                ctPoint.X = curveX
                ctPoint.Y = curveY
                c.CurveTestCoord = ctPoint
                Dim flip As String
                If c.CurveDirection = "L" Then
                    c.CurveBulge = Math.Tan(c.CurveCentralAngle / 4)
                    flip = "R"
                Else
                    c.CurveBulge = Math.Tan(c.CurveCentralAngle / 4) * -1
                    flip = "L"
                End If

                curve1(c.CurveRadius - c.CurveMiddleOrdinant,
                       c.BegPnt.X,
                       c.BegPnt.Y,
                       c.CurveChordMidCoord.X,
                       c.CurveChordMidCoord.Y,
                       flip,
                       curveX,
                       curveY)
                ctPoint = New Point2d
                ctPoint.X = curveX
                ctPoint.Y = curveY
                c.CurveCenterCoord = ctPoint

                Dim bradians As Double, eradians As Double
                CurveAngle(c.CurveCenterCoord.X, c.CurveCenterCoord.Y, c.BegPnt.X, c.BegPnt.Y, bradians)
                CurveAngle(c.CurveCenterCoord.X, c.CurveCenterCoord.Y, c.endPnt.X, c.endPnt.Y, eradians)
                Dim TestAngle As Double
                TestAngle = bradians - eradians
                Dim tvalue As Double = c.CurveCentralAngle - Math.Abs(TestAngle)

                '1 use TestAngle to assign start/stop azimuths
                If Math.Abs(tvalue) < 1 And TestAngle > 0 Then
                    c.CurveStartAzimuth = eradians
                    c.CurveEndAzimuth = bradians
                End If
                If Math.Abs(tvalue) < 1 And TestAngle < 0 Then
                    c.CurveStartAzimuth = bradians
                    c.CurveEndAzimuth = eradians
                End If
                If Math.Abs(tvalue) > 1 And TestAngle < 0 Then
                    c.CurveStartAzimuth = eradians
                    c.CurveEndAzimuth = bradians
                End If

                If Math.Abs(tvalue) > 1 And TestAngle > 0 Then
                    c.CurveStartAzimuth = bradians
                    c.CurveEndAzimuth = eradians
                End If
                Dim d1 As Double
                d1 = c.CurveRadius * (1 - Math.Cos(ca / 2))
                Dim y2 As Double, x2 As Double


                y2 = ((c.CurveTestCoord.Y - c.BegPnt.Y) / 2) + c.BegPnt.Y
                x2 = ((c.CurveTestCoord.X - c.BegPnt.X) / 2) + c.BegPnt.X

                curve1(d1, c.BegPnt.X, c.BegPnt.Y, x2, y2, c.CurveDirection, curveX, curveY)
                ctPoint = New Point2d
                ctPoint.X = curveX
                ctPoint.Y = curveY
                c.Curve1Coord = ctPoint

                y2 = ((c.endPnt.Y - c.CurveTestCoord.Y) / 2) + c.CurveTestCoord.Y
                x2 = ((c.endPnt.X - c.CurveTestCoord.X) / 2) + c.CurveTestCoord.X
                curve1(d1, c.BegPnt.X, c.BegPnt.Y, x2, y2, c.CurveDirection, curveX, curveY)
                ctPoint = New Point2d
                ctPoint.X = curveX
                ctPoint.Y = curveY
                c.Curve2Coord = ctPoint

            End If
        Next
        newCorner = argDeed.Corners.Add("")
        newCorner.Point = argDeed.DeedCalls(argDeed.DeedCalls.Count).endPnt
        cnt += 1
        newCorner.CornerNumber = cnt
        tempPoint = Nothing
        point = Nothing
        For i As Integer = 2 To argDeed.Corners.Count
            argDeed.Corners(i).Description = argDeed.DeedCalls(i - 1).Description
        Next
        argDeed.Corners(1).Description = argDeed.POB.Description
        DeedStatistics(argDeed)
        argDeed.DeedPoints = Nothing
        argDeed.DeedPoints = New DeedPoints
        aCGeometry = New cGeometry
        For Each c As DeedCall In argDeed.DeedCalls
            point = argDeed.DeedPoints.Add("")
            point.X = c.BegPnt.X
            point.Y = c.BegPnt.Y
            If c.IsCurve Then

                numTimes = Int(c.CurveCentralAngle * 180 / 3.1415926536)
                pntID += 1
                newX = (c.endPnt.X - c.BegPnt.X) / numTimes
                newY = (c.endPnt.Y - c.BegPnt.Y) / numTimes
                newpnt = New Point2d
                newpnt.X = c.BegPnt.X
                newpnt.Y = c.BegPnt.Y
                aCGeometry.MSLineLength(radius, c.BegPnt.X, c.BegPnt.Y, c.CurveCenterCoord.X, c.CurveCenterCoord.Y)

                For i As Integer = 0 To numTimes - 2
                    newpnt.X = newpnt.X + newX
                    newpnt.Y = newpnt.Y + newY
                    Dim pntq As New Point2d
                    aCGeometry.MSLinePointCompute(pntq.X, pntq.Y, radius, 0, c.CurveCenterCoord.X, c.CurveCenterCoord.Y, newpnt.X, newpnt.Y)

                    point = argDeed.DeedPoints.Add("")
                    point.X = pntq.X
                    point.Y = pntq.Y

                Next

            End If
        Next
        point = argDeed.DeedPoints.Add("")
        point.X = argDeed.DeedCalls(argDeed.DeedCalls.Count).endPnt.X
        point.Y = argDeed.DeedCalls(argDeed.DeedCalls.Count).endPnt.Y
        If argDeed.Extent Is Nothing Then argDeed.Extent = New Rectangle
        tExtent = util.GetDeedExtents(argDeed)
        argDeed.Extent = tExtent
        RaiseEvent DeedUpdated(argDeed)
    End Sub

    ''' <summary>
    ''' Does the same computation as CalculateCorners, without raising DeedUpdated.
    ''' </summary>
    Friend Sub CalculateCorners2(ByVal argDeed As Deed)

        Dim newpnt As Point2d
        Dim aCGeometry As cGeometry
        Dim pntID As Integer, numTimes As Integer
        Dim newX As Double
        Dim newY As Double
        Dim radius As Double
        Dim POB As POB, tX As Double, tY As Double, cnt As Integer, tempPoint As New Point2d, point As Point2d
        Dim curveX As Double, curveY As Double
        Dim util As New Utility, newCorner As Corner
        Dim tExtent As New Rectangle

        POB = argDeed.POB
        tX = POB.BegPnt.X
        tY = POB.BegPnt.Y
        cnt = 0
        argDeed.Corners = Nothing
        ' As in TestCorner, the deed must hold at least one call, because the last call is read by
        ' index after the loop.
        For Each c As DeedCall In argDeed.DeedCalls
            cnt += 1
            c.BegPnt = New Point2d
            c.BegPnt.X = tX
            c.BegPnt.Y = tY
            c.Call_ID = Format(cnt)
            Select Case c.sDir1
                Case "N"
                    tY += Math.Cos(c.Bearing_Rad) * c.Dist
                Case "S"
                    tY -= Math.Cos(c.Bearing_Rad) * c.Dist
            End Select 'Dir1
            Select Case c.sDir2
                Case "E"
                    tX += (Math.Sin(c.Bearing_Rad) * c.Dist)
                Case "W"
                    tX -= (Math.Sin(c.Bearing_Rad) * c.Dist)
            End Select 'Dir2
            c.endPnt = New Point2d
            c.endPnt.X = tX
            c.endPnt.Y = tY
            newCorner = argDeed.Corners.Add("")
            Debug.WriteLine(argDeed.Corners.Count)
            newCorner.Point = c.BegPnt
            newCorner.CornerNumber = cnt
            If c.CurveDirection IsNot Nothing Then
                Dim ctPoint As New Point2d
                ctPoint.Y = ((c.endPnt.Y - c.BegPnt.Y) / 2) + c.BegPnt.Y
                ctPoint.X = ((c.endPnt.X - c.BegPnt.X) / 2) + c.BegPnt.X
                c.CurveChordMidCoord = ctPoint

                Dim ca As Double = c.CurveArcLength / (2 * c.CurveRadius)
                Dim CApartA As Double
                Dim CApartB As Double
                c.CurveCentralAngle = 2 * ca
                c.CurveMiddleOrdinant = c.CurveRadius * (1 - Math.Cos(ca))
                CApartA = ((c.CurveCentralAngle / 2) * (c.CurveRadius ^ 2))
                CApartB = (c.Dist / 2) * (c.CurveRadius - c.CurveMiddleOrdinant)
                c.CurveArea = CApartA - CApartB
                curve1(c.CurveMiddleOrdinant,
                       c.BegPnt.X,
                       c.BegPnt.Y,
                       c.CurveChordMidCoord.X,
                       c.CurveChordMidCoord.Y,
                       c.CurveDirection,
                       curveX,
                       curveY)
                ctPoint = New Point2d
                ctPoint.X = curveX
                ctPoint.Y = curveY
                c.CurveTestCoord = ctPoint
                Dim flip As String
                If c.CurveDirection = "L" Then
                    c.CurveBulge = Math.Tan(c.CurveCentralAngle / 4)
                    flip = "R"
                Else
                    c.CurveBulge = Math.Tan(c.CurveCentralAngle / 4) * -1
                    flip = "L"
                End If

                curve1(c.CurveRadius - c.CurveMiddleOrdinant,
                       c.BegPnt.X,
                       c.BegPnt.Y,
                       c.CurveChordMidCoord.X,
                       c.CurveChordMidCoord.Y,
                       flip,
                       curveX,
                       curveY)
                ctPoint = New Point2d
                ctPoint.X = curveX
                ctPoint.Y = curveY
                c.CurveCenterCoord = ctPoint

                Dim bradians As Double, eradians As Double
                CurveAngle(c.CurveCenterCoord.X, c.CurveCenterCoord.Y, c.BegPnt.X, c.BegPnt.Y, bradians)
                CurveAngle(c.CurveCenterCoord.X, c.CurveCenterCoord.Y, c.endPnt.X, c.endPnt.Y, eradians)
                Dim TestAngle As Double
                TestAngle = bradians - eradians
                Dim tvalue As Double = c.CurveCentralAngle - Math.Abs(TestAngle)

                '1 use TestAngle to assign start/stop azimuths
                If Math.Abs(tvalue) < 1 And TestAngle > 0 Then
                    c.CurveStartAzimuth = eradians
                    c.CurveEndAzimuth = bradians
                End If
                If Math.Abs(tvalue) < 1 And TestAngle < 0 Then
                    c.CurveStartAzimuth = bradians
                    c.CurveEndAzimuth = eradians
                End If
                If Math.Abs(tvalue) > 1 And TestAngle < 0 Then
                    c.CurveStartAzimuth = eradians
                    c.CurveEndAzimuth = bradians
                End If

                If Math.Abs(tvalue) > 1 And TestAngle > 0 Then
                    c.CurveStartAzimuth = bradians
                    c.CurveEndAzimuth = eradians
                End If
                Dim d1 As Double
                d1 = c.CurveRadius * (1 - Math.Cos(ca / 2))
                Dim y2 As Double, x2 As Double


                y2 = ((c.CurveTestCoord.Y - c.BegPnt.Y) / 2) + c.BegPnt.Y
                x2 = ((c.CurveTestCoord.X - c.BegPnt.X) / 2) + c.BegPnt.X

                curve1(d1, c.BegPnt.X, c.BegPnt.Y, x2, y2, c.CurveDirection, curveX, curveY)
                ctPoint = New Point2d
                ctPoint.X = curveX
                ctPoint.Y = curveY
                c.Curve1Coord = ctPoint

                y2 = ((c.endPnt.Y - c.CurveTestCoord.Y) / 2) + c.CurveTestCoord.Y
                x2 = ((c.endPnt.X - c.CurveTestCoord.X) / 2) + c.CurveTestCoord.X
                curve1(d1, c.BegPnt.X, c.BegPnt.Y, x2, y2, c.CurveDirection, curveX, curveY)
                ctPoint = New Point2d
                ctPoint.X = curveX
                ctPoint.Y = curveY
                c.Curve2Coord = ctPoint

            End If
        Next
        newCorner = argDeed.Corners.Add("")
        newCorner.Point = argDeed.DeedCalls(argDeed.DeedCalls.Count).endPnt
        cnt += 1
        newCorner.CornerNumber = cnt
        tempPoint = Nothing
        point = Nothing
        For i As Integer = 2 To argDeed.Corners.Count
            argDeed.Corners(i).Description = argDeed.DeedCalls(i - 1).Description
        Next
        argDeed.Corners(1).Description = argDeed.POB.Description
        DeedStatistics(argDeed)
        argDeed.DeedPoints = Nothing
        argDeed.DeedPoints = New DeedPoints
        aCGeometry = New cGeometry
        For Each c As DeedCall In argDeed.DeedCalls
            point = argDeed.DeedPoints.Add("")
            point.X = c.BegPnt.X
            point.Y = c.BegPnt.Y
            If c.IsCurve Then

                numTimes = Int(c.CurveCentralAngle * 180 / 3.1415926536)
                pntID += 1
                newX = (c.endPnt.X - c.BegPnt.X) / numTimes
                newY = (c.endPnt.Y - c.BegPnt.Y) / numTimes
                newpnt = New Point2d
                newpnt.X = c.BegPnt.X
                newpnt.Y = c.BegPnt.Y
                aCGeometry.MSLineLength(radius, c.BegPnt.X, c.BegPnt.Y, c.CurveCenterCoord.X, c.CurveCenterCoord.Y)

                For i As Integer = 0 To numTimes - 2
                    newpnt.X = newpnt.X + newX
                    newpnt.Y = newpnt.Y + newY
                    Dim pntq As New Point2d
                    aCGeometry.MSLinePointCompute(pntq.X, pntq.Y, radius, 0, c.CurveCenterCoord.X, c.CurveCenterCoord.Y, newpnt.X, newpnt.Y)

                    point = argDeed.DeedPoints.Add("")
                    point.X = pntq.X
                    point.Y = pntq.Y

                Next

            End If
        Next
        point = argDeed.DeedPoints.Add("")
        point.X = argDeed.DeedCalls(argDeed.DeedCalls.Count).endPnt.X
        point.Y = argDeed.DeedCalls(argDeed.DeedCalls.Count).endPnt.Y
        If argDeed.Extent Is Nothing Then argDeed.Extent = New Rectangle
        tExtent = util.GetDeedExtents(argDeed)
        argDeed.Extent = tExtent

    End Sub

    ''' <summary>
    ''' Finds a point Distance away from (X, Y), at right angles to the line from (x_prev, y_prev)
    ''' to (X, Y), and returns it in NewX and NewY. sside "L" turns 90° clockwise from the direction
    ''' of travel and "R" turns 90° counterclockwise. Any other value leaves azimuth at 0, which
    ''' sends the point straight on along that line. Angles here are azimuths, measured clockwise
    ''' from +Y as in a north-up bearing.
    ''' </summary>
    Private Sub curve1(ByRef Distance As Double, _
                    ByRef x_prev As Double, _
                    ByRef y_prev As Double, _
                    ByRef X As Double, _
                    ByRef Y As Double, _
                    ByRef sside As String, _
                    ByRef NewX As Double, _
                    ByRef NewY As Double)
        Dim angle As Double
        Dim azimuth As Single
        Dim NewAngles As Double
        Dim ox As Double, OY As Double, xchange As Double, ychange As Double, GoH As Double

        ox = X
        OY = Y
        If sside = "R" Then
            azimuth = 1.5 * Math.PI
        End If
        If sside = "L" Then
            azimuth = 0.5 * Math.PI
        End If
        GoH = Distance
        NewX = ox
        NewY = OY
        xchange = x_prev - ox
        ychange = y_prev - OY
        ' Horizontal cases come first: 4.712389 and 1.570796 are 1.5π and 0.5π to six places, the
        ' azimuths of due west and due east. If both changes are 0, angle stays 0.
        If ychange = 0 And xchange < 0 Then angle = 4.712389
        If ychange = 0 And xchange > 0 Then angle = 1.570796
        ' atan(dx/dy) gives the angle from the Y axis, and the sign tests below move it into the
        ' right quadrant of 0 to 2π. Example: dx = -1 and dy = 1 (north-west) give atan = -π/4,
        ' then 2π - π/4 = 7π/4 (315°).
        If ychange <> 0 Then angle = Math.Atan(xchange / ychange)
        If ychange > 0 Then
            If xchange < 0 Then
                angle = 6.283185 - Math.Abs(angle)
            Else
                angle = angle
            End If
        End If
        If ychange < 0 Then
            If xchange < 0 Then
                angle = 3.1415926536 + Math.Abs(angle)
            Else
                angle = 3.1415926536 - Math.Abs(angle)
            End If
        End If
        ' Rotates the back direction: for "L" (azimuth 0.5π) the result is angle - 0.5π, and for
        ' "R" (1.5π) it is angle + 0.5π; it is then wrapped into 0 to 2π. Example: travel due
        ' north gives angle = π, and "L" yields 0.5π, due east.
        If azimuth <= 3.1415926536 Then NewAngles = angle - 3.1415926536 + azimuth
        If azimuth > 3.1415926536 Then NewAngles = angle + (azimuth - 3.1415926536)
        If NewAngles > (2 * 3.1415926536) Then NewAngles = NewAngles - (2 * 3.1415926536)
        If NewAngles < 0 Then NewAngles = (2 * 3.1415926536) + NewAngles
        ' The sine drives X and the cosine drives Y because the angle is measured from the Y axis.
        xchange = Math.Sin(NewAngles) * GoH
        NewX = ox + xchange
        ychange = Math.Cos(NewAngles) * GoH
        NewY = OY + ychange

    End Sub


    ''' <summary>
    ''' Returns in azimuth the direction from (x_prev, y_prev) to (X, Y) as a math angle,
    ''' counterclockwise from +X in the range 0 to 2π, unlike curve1's clockwise-from-Y convention.
    ''' When the two points coincide, azimuth keeps the value the caller passed. azimuth is a
    ''' Single, so the result has Single precision.
    ''' </summary>
    Friend Sub CurveAngle(ByRef x_prev As Double, _
                    ByRef y_prev As Double, _
                    ByRef X As Double, _
                    ByRef Y As Double, _
                    ByRef azimuth As Single)
        Dim xchange As Double, ychange As Double

        Dim angle As Double
        xchange = X - x_prev
        ychange = Y - y_prev

        If xchange = 0 And ychange > 0 Then azimuth = 0.5 * Math.PI
        If xchange = 0 And ychange < 0 Then azimuth = 1.5 * Math.PI
        ' Example: from (0,0) to (-1,-1), atan(1) = π/4, and the x < 0, y < 0 branch gives π + π/4
        ' = 5π/4 (225°).
        If xchange <> 0 Then angle = Math.Atan(ychange / xchange)
        If xchange > 0 Then
            If ychange < 0 Then

                azimuth = 6.283185 - Math.Abs(angle)
            Else
                azimuth = angle
            End If
        End If
        If xchange < 0 Then
            If ychange < 0 Then
                azimuth = 3.1415926536 + Math.Abs(angle)
            Else
                azimuth = 3.1415926536 - Math.Abs(angle)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Deletes the files, not subfolders, in AppPath &amp; "\shape" through the Scripting
    ''' FileSystemObject and reports whether no error occurred. Under On Error Resume Next a failed
    ''' delete does not stop the loop, and nothing here clears Err, so one failure anywhere makes
    ''' the result False.
    ''' </summary>
    Function ClearShapeDirectory() As Boolean
        On Error Resume Next

        Dim rtnValue As Boolean = False
        Dim fsoo As Scripting.FileSystemObject = New Scripting.FileSystemObjectClass
        Dim fl As Scripting.File
        Dim f As Scripting.Folder
        Dim t_str As String

        rtnValue = False
        t_str = mvarAppPath & "\shape"
        f = fsoo.GetFolder(t_str)
        For Each fl In f.Files
            fsoo.DeleteFile(fl.Path)
            ' Logs the current Err text after each delete attempt.
            Debug.Print("error " & ErrorToString(Err.Number))

        Next
        If Err.Number Then
            rtnValue = False
        Else
            rtnValue = True
        End If

        Return rtnValue
    End Function

    ''' <summary>
    ''' Writes format 4: a "DeedRunner 4" line (the exact text FileisValidDeed4 checks), then
    ''' "DEEDS:n", then for each deed a [DEED:n] block numbered from 1 holding the DEEDINFO, POB,
    ''' DEEDCALLS and DESCRIPTION sections. Readers end each section at the next line starting with
    ''' "[". A failed open or write closes the file and passes the error on to the caller.
    ''' </summary>
    Public Sub SaveDeedRunnerFile(ByRef DeedFileName As String, ByRef Deeds As Deeds)
        On Error GoTo save_err
        Dim Deed As Deed
        Dim tcnt As Short

        ' OpenMode.Output creates the file or truncates an existing one.
        FileOpen(2, DeedFileName, OpenMode.Output)


        PrintLine(2, "DeedRunner 4")
        PrintLine(2, "DEEDS:" & Format(Deeds.Count))
        ' Deeds are numbered in enumeration order, so each [DEED:n] line matches what the Read
        ' helpers look for with Format(n).
        For Each Deed In Deeds
            tcnt += 1
            PrintLine(2, "[DEED:" & Format(tcnt) & "]")
            ' The Print helpers write to file number 2, so they only work while this method holds
            ' it open, and they run in this section order.
            Call PrintDeedInfo(Deed.DeedInfo)
            Call PrintPOB(Deed.POB)
            Call PrintCalls(Deed.DeedCalls)
            Call PrintDescriptions(Deed.DeedCalls)
            PrintLine(2, "[ENDDEED]")
        Next

        FileClose(2)
        Exit Sub
save_err:
        FileClose(2)
        Throw Err.GetException()
    End Sub

    ''' <summary>
    ''' Writes a header and a single row, for Deeds(1) only. The WKT linestring uses DeedPoints, so
    ''' curves appear as densified vertices. Every DeedInfo field except MUID_G must be non-Nothing,
    ''' since Replace is called on it.
    ''' </summary>
    Friend Sub SaveCSVFile(argCSVFile As String, Deeds As Deeds, argX As Double, argY As Double)
        Dim t_str As String = "wkt,location,grantor,grantee,deeddate,deedbook,deedpage,county,state,muid_g" & vbCrLf
        ' The WKT is wrapped in double quotes because its coordinate pairs are separated by
        ' commas, which would otherwise split the CSV field. The other fields are not quoted, so
        ' their commas become spaces.
        Dim t_wktStr As String = Chr(34) & "linestring ("
        For Each dp As Point2d In Deeds(1).DeedPoints
            ' The shift adds argX - 10000 and argY - 10000, so the default POB at (10000, 10000)
            ' lands on (argX, argY). Example: (10100, 10050) with argX = 500000 and argY = 200000
            ' becomes 500100 200050. InvariantCulture keeps "." as the decimal mark whatever the
            ' machine locale.
            t_wktStr &= (dp.X + argX - 10000).ToString(Globalization.CultureInfo.InvariantCulture) & " " & (dp.Y + argY - 10000).ToString(Globalization.CultureInfo.InvariantCulture) & ","
        Next

        ' Drops the comma after the last pair; with no DeedPoints the text becomes linestring ().
        t_wktStr = t_wktStr.TrimEnd(",")
        t_wktStr &= ")" & Chr(34)
        t_str &= t_wktStr & ","
        With Deeds(1).DeedInfo
            t_str &= .Location.Replace(",", " ") & ","
            t_str &= .Grantor.Replace(",", " ") & ","
            t_str &= .Grantee.Replace(",", " ") & ","
            t_str &= .DeedDate.Replace(",", " ") & ","
            t_str &= .DeedBook.Replace(",", " ") & ","
            t_str &= .DeedPage.Replace(",", " ") & ","
            t_str &= .County.Replace(",", " ") & ","
            t_str &= .State.Replace(",", " ") & ","
            ' MUID_G may be Nothing, and the row then ends with the comma after State.
            If .MUID_G Is Nothing Then
            Else
                t_str &= .MUID_G.Replace(",", " ")
            End If
        End With
        ' WriteAllText replaces an existing file, and the row has no line break after it.
        IO.File.WriteAllText(argCSVFile, t_str)

    End Sub

    ''' <summary>
    ''' Writes a bare ENTITIES section with one POLYLINE on layer PLDEED; group 66 = 1 says vertices
    ''' follow, and SEQEND ends them. No closed flag is set, so the outline ends at the last call's
    ''' end point, which meets the POB only when the closure is zero. A failed open or write closes
    ''' the file and passes the error on to the caller.
    ''' </summary>
    Friend Sub SaveDXFFile(ByRef dxfFileName As String, ByRef Deeds As Deeds, argX As Double, argY As Double)
        On Error GoTo dxf_err
        FileOpen(3, dxfFileName, OpenMode.Output)

        ' DXF is written as pairs of lines, a group code and then its value: 0 starts an entity or
        ' section marker, 2 names a section and 8 gives the layer.
        PrintLine(3, "0")
        PrintLine(3, "SECTION")
        PrintLine(3, "2")
        PrintLine(3, "ENTITIES")

        PrintLine(3, 0)
        PrintLine(3, "POLYLINE")
        PrintLine(3, 8)
        PrintLine(3, "PLDEED")
        PrintLine(3, 66)
        PrintLine(3, 1)
        Dim call1 As DeedCall
        ' One VERTEX per call at its begin point, plus one more for the last call's end point.
        ' Group codes 10, 20 and 30 carry X, Y and Z, with Z always 0.
        For cnt As Short = 1 To Deeds(1).DeedCalls.Count
            call1 = Deeds(1).DeedCalls(cnt)

            PrintLine(3, 0)
            PrintLine(3, "VERTEX")
            PrintLine(3, 8)
            PrintLine(3, "PLDEED")
            PrintLine(3, 10)
            ' Same shift as SaveCSVFile: the default POB at (10000, 10000) is placed at (argX,
            ' argY).
            PrintLine(3, call1.BegPnt.X - 10000 + Val(argX))
            PrintLine(3, 20)
            PrintLine(3, call1.BegPnt.Y - 10000 + Val(argY))
            PrintLine(3, 30)
            PrintLine(3, 0)
            ' Group 42 is written only for a nonzero bulge. In DXF a vertex's bulge shapes the
            ' segment from that vertex to the next, so a curve call's arc is drawn between its
            ' begin and end vertices.
            If call1.CurveBulge = 0 Then
            Else
                PrintLine(3, 42)
                PrintLine(3, call1.CurveBulge)
            End If
            If cnt = Deeds(1).DeedCalls.Count Then
                PrintLine(3, 0)
                PrintLine(3, "VERTEX")
                PrintLine(3, 8)
                PrintLine(3, "PLDEED")
                PrintLine(3, 10)
                PrintLine(3, call1.endPnt.X - 10000 + Val(argX))
                PrintLine(3, 20)
                PrintLine(3, call1.endPnt.Y - 10000 + Val(argY))
                PrintLine(3, 30)
                PrintLine(3, 0)
                If call1.CurveBulge = 0 Then
                Else
                    PrintLine(3, 42)
                    PrintLine(3, call1.CurveBulge)
                End If
            End If
        Next
        ' SEQEND ends the vertex list, and ENDSEC and EOF then close the section and the file.
        PrintLine(3, 0)
        PrintLine(3, "SEQEND")
        PrintLine(3, "0")
        PrintLine(3, "ENDSEC")
        PrintLine(3, "0")
        PrintLine(3, "EOF")
        FileClose(3)
        Exit Sub
dxf_err:
        FileClose(3)
        Throw Err.GetException()

    End Sub


    ''' <summary>
    ''' Keys may come in any order, because ReadDeedInfo matches by key; a Nothing field is written
    ''' as an empty value.
    ''' </summary>
    Private Sub PrintDeedInfo(ByRef DeedInfo As DeedInfo)
        PrintLine(2, "[DEEDINFO]")
        PrintLine(2, "GRANTOR:" & DeedInfo.Grantor)
        PrintLine(2, "GRANTEE:" & DeedInfo.Grantee)
        PrintLine(2, "DEEDDATE:" & DeedInfo.DeedDate)
        PrintLine(2, "DEEDBOOK:" & DeedInfo.DeedBook)
        PrintLine(2, "DEEDPAGE:" & DeedInfo.DeedPage)
        PrintLine(2, "COUNTY:" & DeedInfo.County)
        PrintLine(2, "STATE:" & DeedInfo.State)
        PrintLine(2, "LOCATION:" & DeedInfo.Location)
        PrintLine(2, "MUID_G:" & DeedInfo.MUID_G)

    End Sub

    ''' <summary>
    ''' Writes "Rotation" in mixed case; ReadPOB still finds it because GetReadKey upper-cases keys.
    ''' </summary>
    Private Sub PrintPOB(ByRef DeedPOB As POB)

        PrintLine(2, "[POB]")
        PrintLine(2, "X:" & Format(DeedPOB.BegPnt.X))
        PrintLine(2, "Y:" & Format(DeedPOB.BegPnt.Y))
        PrintLine(2, "DESCRIPTION:" & Format(DeedPOB.Description))
        PrintLine(2, "Rotation:" & Format(DeedPOB.Rotation))

    End Sub
    ''' <summary>
    ''' Call lines are written raw, exactly as DeedRunCall holds them; ReadDeedCalls reads them back
    ''' raw and UpdateDeed re-parses them.
    ''' </summary>
    Private Sub PrintCalls(ByRef DeedCalls As DeedCalls)
        PrintLine(2, "[DEEDCALLS]")
        For Each call1 As DeedCall In DeedCalls
            PrintLine(2, call1.DeedRunCall)
        Next

    End Sub
    ''' <summary>
    ''' Each description carries a "DESCRIPTION:" prefix, so a description whose text starts with
    ''' "[" does not end the section early. ReadDescriptions matches descriptions to calls by
    ''' position only.
    ''' </summary>
    Private Sub PrintDescriptions(ByRef DeedCalls As DeedCalls)
        PrintLine(2, "[DESCRIPTION]")
        For Each call1 As DeedCall In DeedCalls
            PrintLine(2, "DESCRIPTION:" & call1.Description)
        Next

    End Sub


    ''' <summary>
    ''' Tests whether a file looks like format 3: at least seven header lines followed by an eighth
    ''' that passes file_check, and only that first call line is checked. A file with seven lines or
    ''' fewer returns False. FileOpen is outside any handler, so a missing file throws to the
    ''' caller.
    ''' </summary>
    Friend Function CheckDeedRunnerFile3(ByVal DeedFileName As String) As Boolean

        Dim t_str As String
        Dim t_cnt As Integer

        FileOpen(1, DeedFileName, OpenMode.Input)
        t_cnt = 0
        Dim t_success As Boolean = False
        Do While Not EOF(1)
            t_str = LineInput(1)
            t_cnt += 1
            If t_cnt = 7 Then
                Exit Do
            End If

        Loop
        If t_cnt < 7 Then
            t_success = False '.PRG failed to save a complete DEED file
            FileClose(1)
            Return t_success

        Else
            If Not EOF(1) Then
                t_str = LineInput(1)
                t_success = file_check(t_str)
            End If
            FileClose(1)
            Return t_success

        End If

    End Function


    ''' <summary>
    ''' Header lines map in order to grantee, grantor, date, book, page, county and state. Every
    ''' later line must pass file_check, blank lines included. The first line that fails stops
    ''' loading with error 53, keeps the calls added so far and leaves DeedInfo unset; so does a
    ''' file that ends inside its header. Only SplitCall runs here; corners and statistics wait for
    ''' UpdateDeed.
    ''' </summary>
    Public Sub OpenDeedRunnerFile3(ByVal DeedFileName As String, ByRef Deed As Deed)
        ' On Error Resume Next lets a failing read go on to the next statement; the explicit
        ' failures below switch it off first.
        On Error Resume Next
        Dim t_str As String
        Dim t_bufName(7) As String

        Dim cntr As Short
        Dim t_path As String = "", t_file As String = "", tCall As DeedCall
        Call GetFileName(DeedFileName, t_file, t_path)
        Dim tinfo As New DeedInfo

        FileOpen(1, DeedFileName, OpenMode.Input)
        cntr = 0
        ' Reads the seven header lines into t_bufName(0) to (6); slot 7 stays unused.
        Do

            If Not EOF(1) Then
                t_str = LineInput(1)
                t_bufName(cntr) = t_str
            Else
                ' Reached when the file ends inside the header. t_str still holds the last header
                ' line read, or Nothing if the file is empty, and file_check on it decides whether
                ' loading stops.
                If file_check(t_str) = False Then
                    FileClose()
                    ' On Error GoTo 0 comes before Err.Raise so that error 53, VB's "File not
                    ' found" code, reaches the caller instead of being swallowed by Resume Next.
                    On Error GoTo 0
                    Err.Raise(53)
                    Exit Sub
                End If
            End If
            cntr = cntr + 1
        Loop While cntr <= 6
        cntr = 0

        Do
            Select Case cntr
                Case 0
                    tinfo.Grantee = t_bufName(cntr)
                Case 1
                    tinfo.Grantor = t_bufName(cntr)
                Case 2
                    tinfo.DeedDate = t_bufName(cntr)
                Case 3
                    tinfo.DeedBook = t_bufName(cntr)
                Case 4
                    tinfo.DeedPage = t_bufName(cntr)
                Case 5
                    tinfo.County = t_bufName(cntr)
                Case 6
                    tinfo.State = t_bufName(cntr)
            End Select
            cntr = cntr + 1
        Loop While cntr <= 6
        tinfo.DeedFileName = DeedFileName

        ' The POB is fixed at (10000, 10000) with the description "POB"; the CSV and DXF exports
        ' subtract 10000 to place it at the chosen coordinates.
        Deed.POB = New POB
        Deed.POB.BegPnt = New Point2d
        Deed.POB.BegPnt.X = 10000
        Deed.POB.BegPnt.Y = 10000
        Deed.POB.Description = "POB"

        Do While Not EOF(1)
            t_str = LineInput(1)
            If file_check(t_str) = False Then
                FileClose()
                On Error GoTo 0
                Err.Raise(53)
                Exit Sub
            End If
            ' Each accepted line becomes a call with CallType 0 whose text SplitCall parses at
            ' once.
            tCall = Deed.DeedCalls.Add("", Nothing)
            tCall.CallType = 0
            tCall.DeedRunCall = t_str
            SplitCall(tCall)
        Loop
        Deed.DeedInfo = tinfo
        FileClose(1)
    End Sub

    ''' <summary>
    ''' True when the first line is "DeedRunner 4", compared case-insensitively; an empty file gives
    ''' False. FileClose() first closes every open file so that number 1 is free. FileOpen is
    ''' outside the Try, so a missing file throws to the caller, while read errors are caught and
    ''' give False.
    ''' </summary>
    Friend Function FileisValidDeed4(ByRef DeedFileName As String) As Boolean
        Dim t_str As String = ""

        FileClose()
        FileOpen(1, DeedFileName, OpenMode.Input)
        Dim rtn As Boolean = False
        Try
            If Not EOF(1) Then t_str = LineInput(1)
            If t_str = "DeedRunner 4" Then rtn = True
            FileClose(1)
        Catch ex As Exception
            FileClose(1)

        End Try
        Return rtn
    End Function

    ''' <summary>
    ''' Each Read helper reopens the file and scans from the top: first to the line "[DEED:Cnt]",
    ''' then to its section header, then through key:value lines until one starts with "[". The file
    ''' is closed on return, so each section of a deed costs a pass over the file.
    ''' </summary>
    Private Sub ReadPOB(ByRef DeedFileName As String, ByRef POB As POB, ByRef Cnt As Short)
        FileClose()
        FileOpen(1, DeedFileName, OpenMode.Input)
        Do While Not EOF(1)
            Dim t_str As String = LineInput(1)
            Dim readKey As String

            If t_str = "[DEED:" & Format(Cnt) & "]" Then
                Do While Not EOF(1)
                    t_str = LineInput(1)
                    If t_str = "[POB]" Then
                        Do While Not EOF(1)
                            t_str = LineInput(1)
                            If Left(t_str, 1) = "[" Then Exit Do
                            readKey = GetReadKey(t_str)
                            ' Unknown keys are skipped; Val turns text that is not a number into
                            ' 0, so an unreadable X puts the POB at X = 0.
                            Select Case readKey
                                Case "DESCRIPTION"
                                    POB.Description = GetReadValue(t_str)
                                Case "X"
                                    POB.BegPnt.X = Val(GetReadValue(t_str))
                                Case "Y"
                                    POB.BegPnt.Y = Val(GetReadValue(t_str))
                                Case "ROTATION"
                                    POB.Rotation = Val(GetReadValue(t_str))

                            End Select
                        Loop
                        FileClose(1)
                        Exit Sub
                    End If
                Loop
            End If
        Loop
        FileClose(1)

    End Sub

    ''' <summary>
    ''' Returns the number on the first DEEDS line, or 0 when there is none, in which case
    ''' OpenDeedRunnerFile4 loads no deeds.
    ''' </summary>
    Private Function ReadDeedCnt(ByRef DeedFileName As String) As Short
        FileClose()
        FileOpen(1, DeedFileName, OpenMode.Input)

        Do While Not EOF(1)
            Dim t_str As String = LineInput(1)
            If GetReadKey(t_str) = "DEEDS" Then
                ReadDeedCnt = Val(GetReadValue(t_str))
                FileClose(1)
                Exit Function
            End If
        Loop

        FileClose(1)
    End Function

    ''' <summary>
    ''' Fields with no key line keep the value the caller set before the call, which is how
    ''' OpenDeedRunnerFile4A defaults Location and MUID_G to " ".
    ''' </summary>
    Private Sub ReadDeedInfo(ByRef DeedFileName As String, ByRef DeedInfo As DeedInfo, ByRef Cnt As Short)
        FileClose()
        FileOpen(1, DeedFileName, OpenMode.Input)

        Do While Not EOF(1)
            Dim t_str As String = LineInput(1)
            Dim readKey As String

            If t_str = "[DEED:" & Format(Cnt) & "]" Then
                Do While Not EOF(1)
                    t_str = LineInput(1)
                    If t_str = "[DEEDINFO]" Then
                        Do While Not EOF(1)
                            t_str = LineInput(1)
                            If Left(t_str, 1) = "[" Then Exit Do
                            readKey = GetReadKey(t_str)
                            Select Case readKey
                                Case "GRANTOR"
                                    DeedInfo.Grantor = GetReadValue(t_str)
                                Case "GRANTEE"
                                    DeedInfo.Grantee = GetReadValue(t_str)
                                Case "DEEDDATE"
                                    DeedInfo.DeedDate = GetReadValue(t_str)
                                Case "DEEDPAGE"
                                    DeedInfo.DeedPage = GetReadValue(t_str)
                                Case "DEEDBOOK"
                                    DeedInfo.DeedBook = GetReadValue(t_str)
                                Case "COUNTY"
                                    DeedInfo.County = GetReadValue(t_str)
                                Case "STATE"
                                    DeedInfo.State = GetReadValue(t_str)
                                Case "LOCATION"
                                    DeedInfo.Location = GetReadValue(t_str)
                                Case "MUID_G"
                                    DeedInfo.MUID_G = GetReadValue(t_str)

                            End Select
                        Loop
                        FileClose(1)
                        Exit Sub
                    End If
                Loop
            End If
        Loop
        FileClose(1)
    End Sub


    Private Sub ReadDeedCalls(ByRef DeedFileName As String, ByRef DeedCalls As DeedCalls, ByRef Cnt As Short)

        FileClose()
        FileOpen(1, DeedFileName, OpenMode.Input)

        Do While Not EOF(1)
            Dim t_str As String = LineInput(1)
            Dim tcall As DeedCall

            If t_str = "[DEED:" & Format(Cnt) & "]" Then
                Do While Not EOF(1)
                    t_str = LineInput(1)
                    If t_str = "[DEEDCALLS]" Then
                        Do While Not EOF(1)
                            t_str = LineInput(1)
                            If Left(t_str, 1) = "[" Then Exit Do
                            ' Lines are stored only as raw call text and nothing is parsed here;
                            ' SplitCall runs later from UpdateDeed. A blank line inside the
                            ' section becomes a call with empty text.
                            tcall = DeedCalls.Add("", Nothing)
                            tcall.DeedRunCall = t_str
                        Loop
                        FileClose(1)
                        Exit Sub
                    End If
                Loop
            End If
        Loop
        FileClose(1)

    End Sub

    ''' <summary>
    ''' Gives the calls, in order, the values of the DESCRIPTION lines that PrintDescriptions wrote.
    ''' </summary>
    Private Sub ReadDescriptions(ByRef DeedFileName As String, ByRef DeedCalls As DeedCalls, ByRef Cnt As Short)
        Dim i As Integer

        FileClose()
        FileOpen(1, DeedFileName, OpenMode.Input)

        Do While Not EOF(1)
            Dim t_str As String = LineInput(1)

            If t_str = "[DEED:" & Format(Cnt) & "]" Then
                Do While Not EOF(1)
                    t_str = LineInput(1)
                    If t_str = "[DESCRIPTION]" Then
                        ' Must run after ReadDeedCalls, since it indexes into the calls that
                        ' helper created. It stops once every call has a description, so extra
                        ' lines are ignored, while fewer lines leave the remaining calls
                        ' unchanged.
                        Do While Not EOF(1) And i < DeedCalls.Count
                            t_str = LineInput(1)
                            If Left(t_str, 1) = "[" Then Exit Do
                            i += 1
                            ' GetReadValue strips the "DESCRIPTION:" prefix; i is 1-based like
                            ' DeedCalls.
                            DeedCalls(i).Description = GetReadValue(t_str)
                        Loop
                        FileClose(1)
                        Exit Sub
                    End If
                Loop
            End If
        Loop
        FileClose(1)

    End Sub

    ''' <summary>
    ''' Returns the text before the first colon, upper-cased, so "Rotation:0" gives "ROTATION". A
    ''' line with no colon, or one that starts with a colon, returns Nothing, which matches no key.
    ''' </summary>
    Private Function GetReadKey(ByRef TSTR As String) As String
        Dim y As Short

        y = InStr(1, TSTR, ":", CompareMethod.Text)
        If y > 1 Then GetReadKey = UCase(Left(TSTR, y - 1))

    End Function


    ''' <summary>
    ''' Returns everything after the first colon, so later colons stay in the value. An empty value
    ''' returns an empty string, and a line without a colon comes back whole.
    ''' </summary>
    Private Function GetReadValue(ByRef TSTR As String) As String

        Dim y As Short
        GetReadValue = ""

        y = InStr(1, TSTR, ":", CompareMethod.Text)
        If Len(TSTR) > y Then GetReadValue = Mid(TSTR, y + 1)

    End Function


    ''' <summary>
    ''' Loads only deed 1 of a format 4 file into the passed Deed rather than adding deeds to a
    ''' collection. It fills DeedInfo, POB, calls and descriptions, then runs UpdateDeed to compute
    ''' the geometry.
    ''' </summary>
    Public Sub OpenDeedRunnerFile4A(ByRef DeedFileName As String, ByRef Deed As Deed)
        On Error Resume Next
        Dim t_path As String
        Dim t_file As String
        Dim t_bufName(7) As String
        Dim cntr As Short
        Call GetFileName(DeedFileName, t_file, t_path)
        Dim tDeed As Deed
        Dim tDeedCalls As DeedCalls
        Dim tPOB As POB
        Dim tDeedInfo As DeedInfo
        Dim tcnt As Short

        ' Err.Number is read right after GetFileName, with On Error Resume Next active.
        If Err.Number = 0 Then
            If FileisValidDeed4(DeedFileName) = True Then
                tcnt = 1
                FileClose()

                For cntr = 1 To tcnt


                    tDeed = Deed
                    tDeed.DeedKey = "DEED" & Format(cntr)
                    tDeedInfo = New DeedInfo
                    ' Location and MUID_G start as " " so they are not Nothing even when the file
                    ' lacks those keys; SaveCSVFile calls Replace on Location.
                    With tDeedInfo
                        .Location = " "
                        .MUID_G = " "
                    End With
                    Call ReadDeedInfo(DeedFileName, tDeedInfo, cntr)
                    tDeedInfo.DeedFileName = DeedFileName
                    tDeed.DeedInfo = tDeedInfo

                    tPOB = New POB
                    tPOB.BegPnt = New Point2d
                    Call ReadPOB(DeedFileName, tPOB, cntr)
                    tDeed.POB = tPOB


                    tDeedCalls = New DeedCalls
                    Call ReadDeedCalls(DeedFileName, tDeedCalls, cntr)
                    Call ReadDescriptions(DeedFileName, tDeedCalls, cntr)
                    tDeed.DeedCalls = tDeedCalls
                    ' UpdateDeed parses the calls and computes corners, points and statistics,
                    ' which leaves the deed ready to draw.
                    Call UpdateDeed(tDeed)
                Next
                FileClose()

            Else
                MsgBox("File is not a valid DeedRunner 4 file.")
                FileClose()
                Err.Raise(53)
                Exit Sub
            End If
        Else
            MsgBox("Could not open file.")
            FileClose()
            Err.Raise(53)
            Exit Sub
        End If


    End Sub


    ''' <summary>
    ''' Adds one deed per count on the DEEDS line through Deeds.Add with "DEED1", "DEED2" and so on,
    ''' giving each the same DeedKey. It reads each deed's sections with the Read helpers before
    ''' UpdateDeed computes its geometry.
    ''' </summary>
    Public Sub OpenDeedRunnerFile4(ByRef DeedFileName As String, ByRef Deeds As Deeds)
        On Error Resume Next
        Dim t_path As String
        Dim t_file As String
        Dim t_bufName(7) As String
        Dim cntr As Short
        Call GetFileName(DeedFileName, t_file, t_path)

        Dim tDeed As Deed
        Dim tDeedCalls As DeedCalls
        Dim tPOB As POB
        Dim tDeedInfo As DeedInfo
        Dim tcnt As Short

        If Err.Number = 0 Then
            If FileisValidDeed4(DeedFileName) = True Then
                ' The count comes from the DEEDS line, not from counting [DEED:n] blocks; a
                ' missing DEEDS line gives 0, and the loop then adds nothing.
                tcnt = ReadDeedCnt(DeedFileName)
                FileClose()

                For cntr = 1 To tcnt

                    tDeed = Deeds.Add("DEED" & Format(cntr))
                    tDeed.DeedKey = "DEED" & Format(cntr)
                    tDeedInfo = New DeedInfo

                    Call ReadDeedInfo(DeedFileName, tDeedInfo, cntr)
                    tDeedInfo.DeedFileName = DeedFileName
                    tDeed.DeedInfo = tDeedInfo

                    tPOB = New POB
                    tPOB.BegPnt = New Point2d
                    Call ReadPOB(DeedFileName, tPOB, cntr)
                    tDeed.POB = tPOB

                    tDeedCalls = New DeedCalls
                    Call ReadDeedCalls(DeedFileName, tDeedCalls, cntr)
                    ' Descriptions are read after the calls because they are assigned to calls by
                    ' position.
                    Call ReadDescriptions(DeedFileName, tDeedCalls, cntr)
                    tDeed.DeedCalls = tDeedCalls
                    Call UpdateDeed(tDeed)
                Next
                FileClose()

            Else
                MsgBox("File is not a valid DeedRunner 4 file.")
                FileClose()
                Err.Raise(53)
                Exit Sub
            End If
        Else
            MsgBox("Could not open file.")
            FileClose()
            Err.Raise(53)
            Exit Sub
        End If


    End Sub

    ''' <summary>
    ''' Prepares a deed for a new file. DeedInfo carries only the file name, and the POB is placed
    ''' at (10000, 10000) with description "POB", the same start OpenDeedRunnerFile3 uses; the calls
    ''' are left as they are.
    ''' </summary>
    Public Sub NewDeedRunnerFile(ByRef DeedFileName As String, ByRef Deed As Deed)
        On Error Resume Next
        Dim t_path As String
        Dim t_file As String
        Dim t_bufName(7) As String

        Call GetFileName(DeedFileName, t_file, t_path)
        Dim tinfo As New DeedInfo
        tinfo.DeedFileName = DeedFileName
        Deed.POB = New POB
        Deed.POB.BegPnt = New Point2d
        Deed.POB.BegPnt.X = 10000
        Deed.POB.BegPnt.Y = 10000
        Deed.POB.Description = "POB"

        Deed.DeedInfo = tinfo

    End Sub

    ''' <summary>
    ''' Passes Index to DeedCalls.Remove and then recomputes, so each later call now starts where
    ''' the call before it in the remaining list ends.
    ''' </summary>
    Public Sub DeleteCall(ByRef Deed As Deed, ByRef Index As Short)
        Deed.DeedCalls.Remove(Index)
        UpdateDeed(Deed)
    End Sub

    ''' <summary>
    ''' Re-parses every call from its DeedRunCall text, so edits to that text take effect here, then
    ''' recomputes the geometry. With no calls, CalculateCorners is skipped: Corners is set to
    ''' Nothing, but DeedPoints, statistics and Extent keep their old values.
    ''' </summary>
    Public Sub UpdateDeed(ByRef Deed As Deed)

        For Each c As DeedCall In Deed.DeedCalls
            SplitCall(c)
        Next
        Deed.Corners = Nothing

        If Deed.DeedCalls.Count > 0 Then
            CalculateCorners(Deed)
        End If

    End Sub

    ''' <summary>
    ''' Parses a call from fixed columns of DeedRunCall: column 1 holds N or S, 3-4 degrees, 6-7
    ''' minutes, 9-10 seconds, 13 E or W, and 15-24 the distance. A curve has "C" in column 25, its
    ''' direction in 27, its radius in 30-39 and its arc length in 40-49. Val reads the leading
    ''' number in a field and gives 0 for blank text.
    ''' </summary>
    Public Sub SplitCall(ByRef DeedCall As DeedCall)
        Dim t_min As Double

        Dim t_str As String
        Dim t_call As DeedCall = DeedCall
        With t_call
            t_str = .DeedRunCall
            .sDir1 = Left(t_str, 1)
            .Deg = Val(Mid(t_str, 3, 2))
            .Min = Val(Mid(t_str, 6, 2))
            .Sec = Val(Mid(t_str, 9, 2))
            .sDir2 = Mid(t_str, 13, 1)
            .Dist = Val(Mid(t_str, 15, 10))
            ' Example: 45° 30' 36" gives t_min = 30.6, Bearing_Deg = 45.51 and Bearing_Rad ≈
            ' 0.7943.
            t_min = .Min + (.Sec / 60)
            .Bearing_Deg = .Deg + (t_min / 60)
            .Bearing_Rad = .Bearing_Deg * 3.1415926536 / 180
            ' Bearing_Str keeps the first 13 columns, the bearing text without the distance.
            .Bearing_Str = Left(t_str, 13)
            ' IsCurve, CurveDirection and CurveBulge are reset each time, so re-parsing edited text
            ' that lost its "C" makes the call a line again.
            .IsCurve = False
            .CurveDirection = Nothing
            .CurveBulge = 0
            ' Len > 24 makes sure column 25 exists before it is tested.
            If Len(.DeedRunCall) > 24 And Mid(.DeedRunCall, 25, 1) = "C" Then
                .IsCurve = True
                .CurveDirection = Mid(t_str, 27, 1)
                .CurveRadius = Val(Mid(t_str, 30, 10))
                .CurveArcLength = Val(Mid(t_str, 40, 10))
            End If
        End With

        DeedCall = t_call

    End Sub

End Class
