Imports System
Imports System.Drawing
Imports System.Runtime.CompilerServices
Imports DotSpatial.Projections

''' <summary>
''' Planar functions work in the units of the points given. Length and distance functions with LL in
''' the name take X as longitude and Y as latitude in decimal degrees and return feet.
''' </summary>
Module modGeometry

    Private Const C_RADIUS_EARTH_KM As Double = 6371.1 'radius of the earth in kilometers
    Private Const C_RADIUS_EARTH_MI As Double = 3958.82 'radius of the earth in miles
    Private Const C_PI = 3.14159265358979

    ''' <summary>
    ''' Three vertices of one ear from Triangulate, in the ear's A, B, C order.
    ''' </summary>
    Friend Class Triangle
        Friend Points(2) As PointF
        Friend Sub New(ByVal p0 As PointF, ByVal p1 As PointF, ByVal p2 As PointF)
            Points(0) = p0
            Points(1) = p1
            Points(2) = p2
        End Sub
    End Class

    '****************************STATE PLANE CONVERSIONS*********************************
    Friend Function PROJ4toNAD83(argX As Double, argY As Double, argProj4 As String) As PNT2D
        ' nad83 holds the NAD 1983 geographic system and proj4Info the system argProj4
        ' describes; ReprojectPoints converts from its third argument to its fourth.
        Dim nad83 As ProjectionInfo = KnownCoordinateSystems.Geographic.NorthAmerica.NorthAmericanDatum1983
        Dim proj4Info = ProjectionInfo.FromProj4String(argProj4)
        Dim xy(1) As Double
        xy(0) = argX
        xy(1) = argY
        Dim z(0) As Double
        z(0) = 1
        ' ReprojectPoints rewrites xy in place for one point from index 0, X then Y, with z
        ' holding one value per point. On the geographic side X is longitude and Y latitude.
        Reproject.ReprojectPoints(xy, z, proj4Info, nad83, 0, 1)
        PROJ4toNAD83.X = xy(0)
        PROJ4toNAD83.Y = xy(1)
    End Function
    Friend Function NAD83toPROJ4(argX As Double, argY As Double, argProj4 As String) As PNT2D
        Dim nad83 As ProjectionInfo = KnownCoordinateSystems.Geographic.NorthAmerica.NorthAmericanDatum1983
        Dim proj4Info = ProjectionInfo.FromProj4String(argProj4)
        Dim xy(1) As Double
        xy(0) = argX
        xy(1) = argY
        Dim z(0) As Double
        z(0) = 1
        ' Same setup as PROJ4toNAD83 with source and target swapped.
        Reproject.ReprojectPoints(xy, z, nad83, proj4Info, 0, 1)
        NAD83toPROJ4.X = xy(0)
        NAD83toPROJ4.Y = xy(1)
    End Function

    ''' <summary>
    ''' Output is in the Kentucky FIPS 1600 state plane zone, in feet.
    ''' </summary>
    Friend Function NAD83toKYSingleZone(argX As Double, argY As Double) As PNT2D
        Dim nad83 As ProjectionInfo = KnownCoordinateSystems.Geographic.NorthAmerica.NorthAmericanDatum1983
        Dim kyZone = KnownCoordinateSystems.Projected.StatePlaneNad1983Feet.NAD1983StatePlaneKentuckyFIPS1600Feet
        Dim xy(1) As Double
        xy(0) = argX
        xy(1) = argY
        Dim z(0) As Double
        z(0) = 1
        Reproject.ReprojectPoints(xy, z, nad83, kyZone, 0, 1)
        NAD83toKYSingleZone.X = xy(0)
        NAD83toKYSingleZone.Y = xy(1)
    End Function

    Friend Function NAD83PointstoUTMFeet(argPnts() As PNT2D) As PNT2D()
    End Function
    ''' <summary>
    ''' Results are written back into argPnts, so the caller's array is changed and that same array
    ''' is returned.
    ''' </summary>
    Friend Function NAD83PointstoProj4(argPnts() As PNT2D, argProj4 As String) As PNT2D()
        Dim nad83 As ProjectionInfo = KnownCoordinateSystems.Geographic.NorthAmerica.NorthAmericanDatum1983
        ' The projection is parsed once per call and reused for every point.
        Dim proj4Info = ProjectionInfo.FromProj4String(argProj4)
        Dim retpnt2d As PNT2D
        For i As Integer = 0 To argPnts.Length - 1
            Dim xy(1) As Double
            xy(0) = argPnts(i).X
            xy(1) = argPnts(i).Y
            Dim z(0) As Double
            z(0) = 1
            Reproject.ReprojectPoints(xy, z, nad83, proj4Info, 0, 1)
            retpnt2d.X = xy(0)
            retpnt2d.Y = xy(1)
            argPnts(i) = retpnt2d
        Next
        Return argPnts
    End Function
    Friend Function NAD83PointstoKYSingleZone(argPnts() As PNT2D) As PNT2D()
        Dim nad83 As ProjectionInfo = KnownCoordinateSystems.Geographic.NorthAmerica.NorthAmericanDatum1983
        Dim kyZone = KnownCoordinateSystems.Projected.StatePlaneNad1983Feet.NAD1983StatePlaneKentuckyFIPS1600Feet
        Dim retpnt2d As PNT2D
        For i As Integer = 0 To argPnts.Length - 1
            Dim xy(1) As Double
            xy(0) = argPnts(i).X
            xy(1) = argPnts(i).Y
            Dim z(0) As Double
            z(0) = 1
            Reproject.ReprojectPoints(xy, z, nad83, kyZone, 0, 1)
            retpnt2d.X = xy(0)
            retpnt2d.Y = xy(1)
            argPnts(i) = retpnt2d
        Next
        Return argPnts
    End Function
    Friend Function UTMPointstoNAD83(argPnts() As PNT2D, argZone As Integer) As PNT2D()
    End Function

    ''' <summary>
    ''' This fills a fresh array and leaves argPnts untouched. An empty input gives an empty array.
    ''' </summary>
    Friend Function KYSingleZonePointstoNAD83(argPnts() As PNT2D) As PNT2D()
        Dim nad83 As ProjectionInfo = KnownCoordinateSystems.Geographic.NorthAmerica.NorthAmericanDatum1983
        Dim kyZone = KnownCoordinateSystems.Projected.StatePlaneNad1983Feet.NAD1983StatePlaneKentuckyFIPS1600Feet
        Dim retpnt2d As PNT2D
        Dim retpnt2dArray(argPnts.Length - 1) As PNT2D

        For i As Integer = 0 To argPnts.Length - 1
            Dim xy(1) As Double
            xy(0) = argPnts(i).X
            xy(1) = argPnts(i).Y
            Dim z(0) As Double
            z(0) = 1
            Reproject.ReprojectPoints(xy, z, kyZone, nad83, 0, 1)
            retpnt2d.X = xy(0)
            retpnt2d.Y = xy(1)
            retpnt2dArray(i) = retpnt2d
        Next

        Return retpnt2dArray
    End Function

    ''' <summary>
    ''' Point at distance argStation along the polyline, measured in X and Y only, with Z
    ''' interpolated by the same fraction. Example: segment lengths 10 and 20 with station 25 give
    ''' lastDist 10 and r = (25 - 10) / 20 = 0.75 on the second segment. A station past the total
    ''' length, or fewer than two points, returns X = -1, Y = -1, Z = 0.
    ''' </summary>
    Friend Function FindStationPoint3D(argPnts() As PNT2D, argStation As Double) As PNT2D
        Dim retpnt As PNT2D
        retpnt.X = -1
        retpnt.Y = -1
        Dim myPNT(1) As PNT2D
        Dim dDisttoStart As Double
        Dim lastDist As Double
        For i As Integer = 0 To argPnts.Length - 2
            myPNT(0) = argPnts(i)
            myPNT(1) = argPnts(i + 1)
            dDisttoStart = MeasureDistance2(myPNT)
            If lastDist + dDisttoStart >= argStation Then
                '***the found point is between pt i and i+1
                Dim r As Double = (argStation - lastDist) / dDisttoStart
                retpnt.X = r * (myPNT(1).X - myPNT(0).X)
                retpnt.X = myPNT(0).X + retpnt.X
                retpnt.Y = r * (myPNT(1).Y - myPNT(0).Y)
                retpnt.Y = myPNT(0).Y + retpnt.Y
                retpnt.Z = r * (myPNT(1).Z - myPNT(0).Z)
                retpnt.Z = myPNT(0).Z + retpnt.Z
                Return retpnt
            Else
                '**************we will move further along the polyline checking each pt and then the next***************
                lastDist = lastDist + dDisttoStart
            End If
        Next
        Return retpnt
    End Function

    ''' <summary>
    ''' Same walk as FindStationPoint3D without Z; returns (-1, -1) past the end.
    ''' </summary>
    Friend Function FindStationPoint(argPnts() As PNT2D, argStation As Double) As PNT2D
        Dim retpnt As PNT2D
        retpnt.X = -1
        retpnt.Y = -1
        Dim myPNT(1) As PNT2D
        Dim dDisttoStart As Double
        Dim lastDist As Double
        For i As Integer = 0 To argPnts.Length - 2
            myPNT(0) = argPnts(i)
            myPNT(1) = argPnts(i + 1)
            dDisttoStart = MeasureDistance2(myPNT)
            If lastDist + dDisttoStart >= argStation Then
                '***the found point is between pt i and i+1
                Dim r As Double = (argStation - lastDist) / dDisttoStart
                retpnt.X = r * (myPNT(1).X - myPNT(0).X)
                retpnt.X = myPNT(0).X + retpnt.X
                retpnt.Y = r * (myPNT(1).Y - myPNT(0).Y)
                retpnt.Y = myPNT(0).Y + retpnt.Y
                Return retpnt
            Else
                '**************we will move further along the polyline checking each pt and then the next***************
                lastDist = lastDist + dDisttoStart
            End If
        Next
        Return retpnt
    End Function
    ''' <summary>
    ''' First point, then one point every argInterval, then the last point. Example: length 105 and
    ''' interval 25 give Int(4.2) = 4 stations at 25, 50, 75 and 100, six points in all. argInterval
    ''' must be positive, since zero gives an infinite count that CInt cannot convert, and argPnts
    ''' needs at least one point.
    ''' </summary>
    Friend Function StationLinebyValue(argPnts() As PNT2D, argInterval As Double) As PNT2D()
        Dim dDisttoStart As Double
        Dim lastDist As Double
        Dim retlist As New List(Of PNT2D)
        retlist.Add(argPnts(0))
        dDisttoStart = MeasureDistance2(argPnts)
        Dim numint As Integer = CInt((Int(dDisttoStart / argInterval)))
        For i = 0 To numint - 1
            lastDist = lastDist + argInterval
            Dim newpnt As PNT2D = FindStationPoint(argPnts, lastDist)
            retlist.Add(newpnt)
        Next
        retlist.Add(argPnts(argPnts.Length - 1))
        Dim retpnts(retlist.Count - 1) As PNT2D
        For i = 0 To retlist.Count - 1
            retpnts(i) = retlist(i)
        Next
        Return retpnts
    End Function
    ''' <summary>
    ''' Arguments are latitude then longitude, so callers that hold longitude in X pass (Y, X).
    ''' </summary>
    Friend Function GreatCircleDistance( _
                ByVal Latitude1 As Double, ByVal Longitude1 As Double, _
                ByVal Latitude2 As Double, ByVal Longitude2 As Double, _
                ByVal ValuesAsDecimalDegrees As Boolean, _
                ByVal ResultAsMiles As Boolean) As Double
        'Calculates the  distance between 2 coordinates assuming an earth radius
        'of 6371.1 kilometers
        Dim x1 As Double
        Dim y1 As Double
        Dim x2 As Double
        Dim y2 As Double
        Dim dGrtCrclDist As Double
        Dim dRadianDiv As Long

        If ValuesAsDecimalDegrees Then
            dRadianDiv = 1
        Else
            dRadianDiv = 24
        End If

        x1 = Latitude1 * dRadianDiv
        y1 = Longitude1 * dRadianDiv
        x2 = Latitude2 * dRadianDiv
        y2 = Longitude2 * dRadianDiv
        'Convert to radians
        x1 = x1 / 180 * C_PI
        x2 = x2 / 180 * C_PI
        y1 = y1 / 180 * C_PI
        y2 = y2 / 180 * C_PI

        ' Haversine central angle in radians. One degree of latitude at equal longitude gives
        ' 0.0174533 rad, which times 3958.82 is about 69.09 miles, or times 6371.1 about 111.2 km.
        dGrtCrclDist = 2 * ArcSin( _
             Math.Sqrt((Math.Sin((x1 - x2) / 2) ^ 2) _
             + Math.Cos(x1) _
             * Math.Cos(x2) _
             * Math.Sin((y1 - y2) / 2) ^ 2))

        If ResultAsMiles Then
            Return dGrtCrclDist * C_RADIUS_EARTH_MI
        Else
            Return dGrtCrclDist * C_RADIUS_EARTH_KM
        End If
    End Function
    ''' <summary>
    ''' Arcsine through Atan(X / Sqrt(1 - X²)). At X = 1, as for antipodal points, the Double
    ''' division gives infinity and Atan returns π/2, so the distance is half the circumference.
    ''' </summary>
    Friend Function ArcSin(ByVal X As Double) As Double
        ArcSin = Math.Atan(X / Math.Sqrt(-X * X + 1))
    End Function

    Public Function FindCentroid(ByVal points() As PointF) As PointF
        Dim cx As Double = 0
        Dim cy As Double = 0
        Dim A2 As Double
        Dim factor As Double = 0
        Dim signedSum As Double = 0
        ' Only consecutive pairs are summed, with no closing edge, so the ring must end with a
        ' copy of its first point. GetArea2 closes the ring itself, so that copy only adds a
        ' zero-length edge there.
        For iPoint As Integer = 0 To points.Length - 2
            factor = points(iPoint).X * points(iPoint + 1).Y - points(iPoint + 1).X * points(iPoint).Y
            cx += (points(iPoint).X + points(iPoint + 1).X) * factor
            cy += (points(iPoint).Y + points(iPoint + 1).Y) * factor
            signedSum += factor
        Next iPoint


        A2 = GetArea2(points)
        ' A zero area, as with fewer than three distinct points, divides by zero and gives NaN or
        ' infinite coordinates.
        cx /= (6 * A2)
        cy /= (6 * A2)

        ' GetArea2 is absolute, so a ring in the opposite orientation (negative signed sum)
        ' gives cx and cy the wrong sign; flipping both restores them.
        If (signedSum < 0) Then
            ' Negate negative values.
            cx = -cx
            cy = -cy
        End If

        FindCentroid = New PointF(CType(cx, Single), CType(cy, Single))
    End Function
    Public Function FindCentroid2(ByVal points() As PNT2D) As PNT2D
        Dim cx As Double = 0
        Dim cy As Double = 0
        Dim A2 As Double
        Dim factor As Double = 0
        ' Only consecutive pairs are summed, with no edge from the last point back to the first,
        ' so the ring must end with a copy of its first point.
        For iPoint As Integer = 0 To points.Length - 2
            factor = points(iPoint).X * points(iPoint + 1).Y - points(iPoint + 1).X * points(iPoint).Y
            cx += (points(iPoint).X + points(iPoint + 1).X) * factor
            cy += (points(iPoint).Y + points(iPoint + 1).Y) * factor
            A2 += factor
        Next iPoint
        ' A2 is the signed sum, twice the signed area, so the ring's orientation and the signs of
        ' its coordinates cancel out.
        cx /= (3 * A2)
        cy /= (3 * A2)
        Dim retpnt As PNT2D
        retpnt.X = cx
        retpnt.Y = cy

        ' For a concave ring the centroid can fall outside; the first vertex is then returned
        ' instead.
        If PointInPolygon2(points, retpnt.X, retpnt.Y) = False Then
            retpnt.X = points(0).X
            retpnt.Y = points(0).Y
        End If
        Return retpnt
    End Function

    Friend Function GetDistance2(argPT1 As PNT2D, argPT2 As PNT2D) As Double
        Dim pt() As PNT2D = New PNT2D(1) {}
        pt(0) = argPT1
        pt(1) = argPT2
        Return MeasureDistance2(pt)
    End Function
    Friend Function GetDistance(argPT1 As PointF, argPT2 As PointF) As Double
        Dim pt() As PointF = New PointF(1) {}
        pt(0) = argPT1
        pt(1) = argPT2
        Return MeasureDistance(pt)

    End Function

    ''' <summary>
    ''' Inclusive bounding-box test only. Callers pass the foot of a perpendicular, which already
    ''' lies on the line, so the box is enough to tell whether it falls within the segment.
    ''' </summary>
    Friend Function PointisBetween(argP1F As PointF, argP2f As PointF, argTest As PointF) As Boolean
        'argP1f and argP2f define a line segment
        'checks to see if argTest is between these points

        Try
            Dim retbool As Boolean = True
            If argP1F.X < argP2f.X Then
                If argTest.X >= argP1F.X And argTest.X <= argP2f.X Then
                Else
                    retbool = False
                End If
            Else
                If argTest.X >= argP2f.X And argTest.X <= argP1F.X Then
                Else
                    retbool = False
                End If
            End If

            If argP1F.Y < argP2f.Y Then
                If argTest.Y >= argP1F.Y And argTest.Y <= argP2f.Y Then
                Else
                    retbool = False
                End If
            Else
                If argTest.Y >= argP2f.Y And argTest.Y <= argP1F.Y Then
                Else
                    retbool = False
                End If
            End If

            Return retbool
        Catch ex As Exception
            Return False

        End Try


    End Function

    Friend Function PointisBetweenLL(argP1F As PNT2D, argP2f As PNT2D, argTest As PNT2D) As Boolean
        'argP1f and argP2f define a line segment
        'checks to see if argTest is between these points

        Try
            Dim retbool As Boolean = True
            If argP1F.X < argP2f.X Then
                If argTest.X >= argP1F.X And argTest.X <= argP2f.X Then
                Else
                    retbool = False
                End If
            Else
                If argTest.X >= argP2f.X And argTest.X <= argP1F.X Then
                Else
                    retbool = False
                End If
            End If

            If argP1F.Y < argP2f.Y Then
                If argTest.Y >= argP1F.Y And argTest.Y <= argP2f.Y Then
                Else
                    retbool = False
                End If
            Else
                If argTest.Y >= argP2f.Y And argTest.Y <= argP1F.Y Then
                Else
                    retbool = False
                End If
            End If

            Return retbool
        Catch ex As Exception
            Return False

        End Try


    End Function

    ''' <summary>
    ''' Result in feet: the least of the distances to each vertex and to each perpendicular foot
    ''' that falls within its segment. The foot is found in plain lon/lat coordinates and then
    ''' measured as a great circle. -1 comes only from an exception.
    ''' </summary>
    Public Function DistancetoPLineLL(ByVal points() As PNT2D, ByVal x As Double, ByVal y As Double) As Double
        '********PERFORM PROMOMITY TO POLYLINE TEST IN PROFOR CONVERSION
        'argpoints contains the polyline points
        'argpoint contains point for which we need to find prox test
        'this function returns distance or if not between any point of polyline it returns -1
        'code borrowed from from my old Map2Stat code
        'this uses the lat lon of the pick pt to find distance in feet
        Try
            Dim myRetDist As Double = 0
            Dim dist As Double
            Dim dMinDist As Double = 9999999999.0
            Dim A As PNT2D
            For Each A In points
                ' x is longitude and y latitude; miles times 5280 give feet.
                dist = GreatCircleDistance(A.Y, A.X, y, x, True, True) * 5280
                If dist < dMinDist Then dMinDist = dist
            Next

            Dim myP1 As PNT2D
            Dim myP2 As PNT2D
            For i = 0 To points.Length - 2
                myP1 = points(i)
                myP2 = points(i + 1)
                Dim retX As Double = 0
                Dim retY As Double = 0
                Dim targpt As PNT2D
                targpt.X = x
                targpt.Y = y
                ' GetPerpLL gives the foot on the infinite line; PointisBetweenLL keeps only feet
                ' within the segment.
                If GetPerpLL(retX, retY, myP1, myP2, targpt) Then
                    'perp pt on line
                    Dim perpPt As PNT2D
                    perpPt.X = retX
                    perpPt.Y = retY
                    If PointisBetweenLL(myP1, myP2, perpPt) Then
                        'perp pt is between pts of region poly bnd line
                        Dim p0 As PNT2D
                        p0.X = x
                        p0.Y = y
                        Dim p1 As PNT2D
                        p1.X = retX
                        p1.Y = retY
                        dist = GetDistance2(p0, p1)
                        dist = GreatCircleDistance(y, x, retY, retX, True, True) * 5280

                        If dist < dMinDist Then dMinDist = dist
                    End If
                End If
            Next
            ' The vertex loop sets a distance whenever there is a point, so the sentinel survives
            ' only for an empty array, which returns 99999999.
            If dMinDist = 9999999999 Then dMinDist = 99999999.0
            Return dMinDist
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Same search as DistancetoPLineLL, in the planar units of the points.
    ''' </summary>
    Public Function DistancetoPLine(ByVal points() As PointF, ByVal x As Double, ByVal y As Double) As Double
        '********PERFORM PROMOMITY TO POLYLINE TEST IN PROFOR CONVERSION
        'argpoints contains the polyline points
        'argpoint contains point for which we need to find prox test
        'this function returns distance or if not between any point of polyline it returns -1
        'code borrowed from from my old Map2Stat code

        Try
            Dim myRetDist As Double = 0
            Dim dist As Double
            Dim dMinDist As Double = 9999999999.0

            Dim A As PointF
            For Each A In points
                dist = GetDistance(A, New PointF(x, y))
                If dist < dMinDist Then dMinDist = dist
            Next


            Dim myP1 As PointF
            Dim myP2 As PointF
            For i = 0 To points.Length - 2
                myP1 = points(i)
                myP2 = points(i + 1)
                Dim retX As Double = 0
                Dim retY As Double = 0
                If GetPerp(retX, retY, myP1, myP2, New PointF(x, y)) Then
                    'perp pt on line
                    Dim perpPt As PointF = New PointF(retX, retY)
                    If PointisBetween(myP1, myP2, perpPt) Then
                        'perp pt is between pts of region poly bnd line
                        dist = GetDistance(New PointF(x, y), New PointF(retX, retY))
                        If dist < dMinDist Then dMinDist = dist
                    End If
                End If
            Next
            If dMinDist = 9999999999 Then dMinDist = 99999999.0
            Return dMinDist
        Catch ex As Exception
            Return -1
        End Try
    End Function


    ''' <summary>
    ''' Point halfway along the polyline. Example: segments 4 and 6 give a half length of 5; the
    ''' first ends at 4, so the point is 1/6 of the way along the second. A half length landing
    ''' exactly on a vertex returns that vertex; a single point returns points(0).
    ''' </summary>
    Public Function GetMidPointofPolyline(ByVal points() As PointF) As PointF
        'first get the total line length
        Try

            Dim dLineTot As Double = MeasureDistance(points)
            'find the half way point
            dLineTot = dLineTot / 2
            Dim pt1 As PointF
            Dim pt2 As PointF
            pt1 = New PointF()
            Dim retpt As PointF
            Dim dtotlen As Double = 0
            For i = 0 To points.Length - 2
                Dim dlen As Double = GetDistance(points(i), points(i + 1))
                If dtotlen + dlen > dLineTot Then
                    'the halfway pt is between these two points
                    pt1 = points(i)
                    pt2 = points(i + 1)
                    Dim dremdist As Double = dLineTot - dtotlen
                    Dim dist As Double
                    dist = pt2.X - pt1.X
                    dist = dist * (dremdist / dlen)
                    Dim retx As Double = pt1.X + dist
                    dist = pt2.Y - pt1.Y
                    dist = dist * (dremdist / dlen)
                    Dim rety As Double = pt1.Y + dist
                    retpt = New PointF(retx, rety)
                    Return retpt
                ElseIf dtotlen + dlen = dLineTot Then
                    'end pt of line segment is the midpoint of polyline
                    pt2 = points(i + 1)
                    Dim retx As Double = pt2.X
                    Dim rety As Double = pt2.Y
                    retpt = New PointF(retx, rety)
                    Return retpt
                End If
                dtotlen = dtotlen + dlen
            Next
            Return points(0)
        Catch ex As Exception
            Return points(0)
        End Try
    End Function

    ''' <summary>
    ''' Same halfway walk as GetMidPointofPolyline, for PNT2D.
    ''' </summary>
    Public Function GetMidPointofPolyline2(ByVal points() As PNT2D) As PNT2D
        'first get the total line length
        Try
            Dim dLineTot As Double = MeasureDistance2(points)
            'find the half way point
            dLineTot = dLineTot / 2
            Dim pt1 As PNT2D
            Dim pt2 As PNT2D
            Dim retpt As PNT2D
            Dim dtotlen As Double = 0
            For i = 0 To points.Length - 2
                Dim dlen As Double = GetDistance2(points(i), points(i + 1))
                If dtotlen + dlen > dLineTot Then
                    'the halfway pt is between these two points
                    pt1 = points(i)
                    pt2 = points(i + 1)
                    Dim dremdist As Double = dLineTot - dtotlen
                    Dim dist As Double
                    dist = pt2.X - pt1.X
                    dist = dist * (dremdist / dlen)
                    Dim retx As Double = pt1.X + dist
                    dist = pt2.Y - pt1.Y
                    dist = dist * (dremdist / dlen)
                    Dim rety As Double = pt1.Y + dist
                    retpt.X = retx
                    retpt.Y = rety
                    Return retpt
                ElseIf dtotlen + dlen = dLineTot Then
                    'end pt of line segment is the midpoint of polyline
                    pt2 = points(i + 1)
                    Dim retx As Double = pt2.X
                    Dim rety As Double = pt2.Y
                    retpt.X = retx
                    retpt.Y = rety
                    Return retpt
                End If
                dtotlen = dtotlen + dlen
            Next
            Return points(0)
        Catch ex As Exception
            Return points(0)
        End Try
    End Function


    ''' <summary>
    ''' Winding test: the signed angles each edge subtends at (X, Y) add to about ±2π (6.283) inside
    ''' and about 0 outside, so 6 splits the two. A ring that repeats its first point adds a zero
    ''' angle for that closing pair.
    ''' </summary>
    Public Function PointInPolygon2(ByVal points() As PNT2D, ByVal X As Double, ByVal Y As Double) As Boolean
        ' Get the angle between the last point and the first.
        Dim mNumPoints As Integer = points.Length - 1
        Dim total_angle As Double = _
             GetAngle(points(mNumPoints).X, points(mNumPoints).Y, _
             X, Y, points(0).X, points(0).Y)

        ' Add the angles from the point to each other pair of points.
        For i As Integer = 0 To mNumPoints - 1
            total_angle += GetAngle(points(i).X, points(i).Y, _
                X, Y, points(i + 1).X, points(i + 1).Y)
        Next i

        ' The total angle should be 2 * PI or -2 * PI if
        ' the point is in the polygon and close to zero
        ' if the point is outside the polygon.
        Return (Math.Abs(total_angle) > 6)
    End Function


    ''' <summary>
    ''' Same winding sum, but any total beyond 0.000001 counts as inside, so a point on an edge
    ''' (total about π) counts as inside.
    ''' </summary>
    Public Function PointInPolygon(ByVal points() As PointF, ByVal X As Double, ByVal Y As Double) As Boolean
        ' Get the angle between the last point and the first.
        Dim total_angle As Double = _
             GetAngle(points(points.Length - 1).X, points(points.Length - 1).Y, _
             X, Y, points(0).X, points(0).Y)

        ' Add the angles from the point to each other pair of points.
        For i As Integer = 0 To points.Length - 2
            total_angle += GetAngle(points(i).X, points(i).Y, _
                X, Y, points(i + 1).X, points(i + 1).Y)
        Next i

        ' The total angle should be 2 * PI or -2 * PI if
        ' the point is in the polygon and close to zero
        ' if the point is outside the polygon.
        Return (Math.Abs(total_angle) > 0.000001)
    End Function

    ''' <summary>
    ''' Returns the index of the start vertex of the segment whose perpendicular foot is nearest the
    ''' pick and within the segment; -1 when no foot falls within any segment.
    ''' </summary>
    Friend Function FindClosestSegment(ByVal argPTS() As PointF, ByVal argPick As PointF) As Integer
        Try
            Dim myAR As Integer = -1 'return value
            Dim myCompPT As PointF
            Dim myStartPT As PointF
            Dim myEndPT As PointF
            Dim mintervl As Double = 9999999999.0
            Dim myPerpPT As New PointF(0, 0)
            For i As Integer = 0 To argPTS.Length - 2
                myStartPT = argPTS(i)
                myEndPT = argPTS(i + 1)
                ' myPerpPT.X and .Y are properties, so VB passes them ByRef through temporaries
                ' and copies the results back.
                GetPerp(myPerpPT.X, myPerpPT.Y, myStartPT, myEndPT, argPick)
                If PointisBetween(myStartPT, myEndPT, myPerpPT) Then
                    If GetDistance(argPick, myPerpPT) < mintervl Then
                        mintervl = GetDistance(argPick, myPerpPT)
                        myAR = i
                    End If
                End If
            Next
            Return myAR
        Catch ex As Exception
            Return -1
        End Try

    End Function


    ''' <summary>
    ''' Great-circle length in feet: each segment in miles from GreatCircleDistance, times 5280,
    ''' with X as longitude and Y as latitude.
    ''' </summary>
    Friend Function MeasureDistanceLL2(argPntF() As PNT2D) As Double
        Dim retval As Double = 0
        Dim i As Integer
        Dim dSeglen As Double = 0
        For i = 0 To argPntF.Length - 2
            Dim pt1 As PNT2D = argPntF(i)
            Dim pt2 As PNT2D = argPntF(i + 1)
            dSeglen = GreatCircleDistance(pt1.Y, pt1.X, pt2.Y, pt2.X, True, True)
            retval = retval + dSeglen
        Next
        Return retval * 5280
    End Function
    Friend Function MeasureDistanceLL(argPntF() As PointF) As Double
        Dim retval As Double = 0
        Dim i As Integer
        Dim dSeglen As Double = 0
        For i = 0 To argPntF.Length - 2
            Dim pt1 As PointF = argPntF(i)
            Dim pt2 As PointF = argPntF(i + 1)
            dSeglen = GreatCircleDistance(pt1.Y, pt1.X, pt2.Y, pt2.X, True, True)
            retval = retval + dSeglen
        Next
        Return retval * 5280
    End Function

    ''' <summary>
    ''' Planar length in the points' own units; fewer than two points give 0.
    ''' </summary>
    Friend Function MeasureDistance2(argPntF() As PNT2D) As Double
        Dim retval As Double = 0
        Dim i As Integer
        Dim dSeglen As Double = 0
        For i = 0 To argPntF.Length - 2
            dSeglen = (((argPntF(i).X - argPntF(i + 1).X) ^ 2) + ((argPntF(i).Y - argPntF(i + 1).Y) ^ 2)) ^ 0.5
            retval = retval + dSeglen
        Next
        Return retval
    End Function
    Friend Function MeasureDistance(argPntF() As System.Drawing.PointF) As Double
        Dim retval As Double = 0
        Dim i As Integer
        Dim dSeglen As Double = 0
        For i = 0 To argPntF.Length - 2
            dSeglen = (((argPntF(i).X - argPntF(i + 1).X) ^ 2) + ((argPntF(i).Y - argPntF(i + 1).Y) ^ 2)) ^ 0.5
            retval = retval + dSeglen
        Next
        Return retval
    End Function
    Public Function PolygonIsOrientedClockwise(ByVal points() As PointF) As Boolean
        ' SignedPolygonArea sums (x2 - x1) * (y2 + y1) / 2, the opposite sign of the shoelace
        ' formula. For the unit square listed (0,0), (1,0), (1,1), (0,1) it gives -1, so clockwise
        ' here means clockwise with Y growing downward, as on screen.
        Return (SignedPolygonArea(points) < 0)
    End Function

    ' Reverse the order of the polygon's points if necessary
    ' to orient the polygon clockwise.
    Private Sub OrientPolygonClockwise(ByVal points() As PointF)
        ' Array.Reverse works in place, so the caller's array is reordered; Triangulate passes its
        ' own copy, so its caller's points keep their order.
        If Not PolygonIsOrientedClockwise(points) Then Array.Reverse(points)
    End Sub

    ' Return the polygon's area in "square units."
    Public Function PolygonArea(ByVal points() As PointF) As Double
        Return Math.Abs(SignedPolygonArea(points))
    End Function

    ' Return the polygon's area in "square units."
    ' The value will be negative if the polygon is
    ' oriented clockwise.
    Private Function SignedPolygonArea(ByVal points() As PointF) As Double
        ' Add the first point to the end.
        ReDim Preserve points(points.Length)
        ' The ReDim above makes a new, longer array bound only to this ByVal parameter, so the
        ' caller's array keeps its length and contents. Repeating point 0 closes the ring; a ring
        ' that is already closed just gains a zero-width term.
        points(points.Length - 1) = points(0)

        ' Get the areas.
        Dim area As Double = 0
        For i As Integer = 0 To points.Length - 2
            area += _
                (points(i + 1).X - points(i).X) * _
                (points(i + 1).Y + points(i).Y) / 2
        Next i

        ' Return the result.
        Return area
    End Function

    ''' <summary>
    ''' Shoelace area with wraparound to point 0; the absolute value makes orientation irrelevant,
    ''' and a repeated closing point adds nothing. Unit square (0,0), (1,0), (1,1), (0,1): sum1 = 2,
    ''' sum2 = 0, area 1. Empty input gives 0.
    ''' </summary>
    Public Function GetArea2D(ByVal argPnts() As PNT2D) As Double
        Try
            Dim sum1 As Double
            Dim sum2 As Double
            Dim intSize As Integer = argPnts.Length
            For i As Integer = 0 To intSize - 1
                If i < (intSize - 1) Then
                    sum1 = sum1 + argPnts(i).X * argPnts(i + 1).Y
                Else
                    sum1 = sum1 + argPnts(i).X * argPnts(0).Y
                End If
            Next

            For i As Integer = 0 To intSize - 1

                If i < (intSize - 1) Then
                    sum2 = sum2 + argPnts(i + 1).X * argPnts(i).Y
                Else
                    sum2 = sum2 + argPnts(0).X * argPnts(i).Y

                End If
            Next

            Return Math.Abs(sum1 - sum2) / 2
        Catch ex As Exception
            Return 0.0
        End Try
    End Function

    ''' <summary>
    ''' Same shoelace formula as GetArea2D, for PointF.
    ''' </summary>
    Public Function GetArea2(ByVal argPnts() As PointF) As Double
        Try
            Dim sum1 As Double
            Dim sum2 As Double
            Dim intSize As Integer = argPnts.Length
            For i As Integer = 0 To intSize - 1
                If i < (intSize - 1) Then
                    sum1 = sum1 + argPnts(i).X * argPnts(i + 1).Y
                Else
                    sum1 = sum1 + argPnts(i).X * argPnts(0).Y
                End If
            Next

            For i As Integer = 0 To intSize - 1

                If i < (intSize - 1) Then
                    sum2 = sum2 + argPnts(i + 1).X * argPnts(i).Y
                Else
                    sum2 = sum2 + argPnts(0).X * argPnts(i).Y

                End If
            Next

            Return Math.Abs(sum1 - sum2) / 2
        Catch ex As Exception
            Return 0.0
        End Try
    End Function


    ''' <summary>
    ''' Returns Single, so areas above 16,777,216 square feet are no longer exact to the foot. Clone
    ''' copies the point values, so projecting into mypnts leaves the caller's lat/lon points as
    ''' they were.
    ''' </summary>
    Public Function GetArea2LL2(ByVal argPnts() As PNT2D) As Single
        Try
            Dim sum1 As Double
            Dim sum2 As Double
            Dim mypnts = CType(argPnts.Clone, PNT2D())
            For i = 0 To mypnts.Length - 1
                Dim pt = ProjectLLtoUTM2(mypnts(i))
                mypnts(i).X = pt.X
                mypnts(i).Y = pt.Y
            Next
            Dim intSize As Integer = mypnts.Length
            For i As Integer = 0 To intSize - 1
                If i < (intSize - 1) Then
                    sum1 = sum1 + mypnts(i).X * mypnts(i + 1).Y
                Else
                    sum1 = sum1 + mypnts(i).X * mypnts(0).Y
                End If
            Next

            For i As Integer = 0 To intSize - 1

                If i < (intSize - 1) Then
                    sum2 = sum2 + mypnts(i + 1).X * mypnts(i).Y
                Else
                    sum2 = sum2 + mypnts(0).X * mypnts(i).Y

                End If
            Next
            ' 10.7639104 is the number of square feet in a square metre, so the projected
            ' coordinates are taken as metres and the result is in square feet.
            Return (Math.Abs(sum1 - sum2) / 2) * 10.7639104
        Catch ex As Exception
            Return 0.0
        End Try
    End Function

    ''' <summary>
    ''' Convex when every nonzero turn has the same sign, tested with wraparound. Zero turns from
    ''' collinear or repeated points are ignored, and fewer than three points return True.
    ''' </summary>
    Public Function PolygonIsConvex(ByVal points() As PointF) As Boolean
        Dim j As Integer
        Dim k As Integer

        Dim flag_neg As Boolean = False
        Dim flag_pos As Boolean = False

        For i As Integer = 0 To points.Length - 1
            ' Get the indexes for j[i] and k[i].
            j = i + 1
            If j > points.Length - 1 Then j = 0

            k = j + 1
            If k > points.Length - 1 Then k = 0

            ' Find the product of the edge separations.
            Dim cross_product As Single = _
                CrossProductLength( _
                    points(i).X, points(i).Y, _
                    points(j).X, points(j).Y, _
                    points(k).X, points(k).Y)

            If cross_product < 0 Then
                flag_neg = True
            ElseIf cross_product > 0 Then
                flag_pos = True
            End If
            If flag_neg And flag_pos Then Return False
        Next i

        Return True
    End Function
    ''' <summary>
    ''' Z component of BA × BC; its sign gives the turn at B. Example: A (1,0), B (0,0), C (0,1)
    ''' gives 1 * 1 - 0 * 0 = 1. GetAngle takes Atan2 of this and DotProduct, here π/2, a signed
    ''' angle in -π..π.
    ''' </summary>
    Public Function CrossProductLength(ByVal Ax As Double, ByVal Ay As Double, _
        ByVal Bx As Double, ByVal By As Double, ByVal Cx As Double, _
        ByVal Cy As Double) As Double
        Dim BAx As Double = Ax - Bx
        Dim BAy As Double = Ay - By
        Dim BCx As Double = Cx - Bx
        Dim BCy As Double = Cy - By

        Return (BAx * BCy - BAy * BCx)
    End Function

    Private Function DotProduct(ByVal Ax As Double, ByVal Ay As Double, _
    ByVal Bx As Double, ByVal By As Double, ByVal Cx As Double, _
    ByVal Cy As Double) As Double
        ' Get the vectors' coordinates.
        Dim BAx As Double = Ax - Bx
        Dim BAy As Double = Ay - By
        Dim BCx As Double = Cx - Bx
        Dim BCy As Double = Cy - By

        ' Calculate the dot product.
        Return (BAx * BCx + BAy * BCy)
    End Function
    ' Find the angle ABC in radians.
    Public Function GetAngle( _
        ByVal Ax As Double, ByVal Ay As Double, _
        ByVal Bx As Double, ByVal By As Double, _
        ByVal Cx As Double, ByVal Cy As Double) As Double
        ' Get the dot product.
        Dim dot_product As Double = ((DotProduct(Ax, Ay, Bx, By, Cx, Cy)))

        ' Get the cross product.
        Dim cross_product As Double = ((CrossProductLength(Ax, Ay, Bx, By, Cx, Cy)))
        ' Calculate the angle.
        Return Math.Atan2(cross_product, dot_product)
    End Function

    ' Return True if angle ABC is concave.
    Private Function IsConcave(ByVal Ax As Double, ByVal Ay As Double, _
        ByVal Bx As Double, ByVal By As Double, ByVal Cx As Double, _
        ByVal Cy As Double, ByVal clockwise As Boolean) As Boolean
        Dim cross_product As Double = ((CrossProductLength(Ax, Ay, Bx, By, Cx, Cy)))

        If clockwise Then
            Return (cross_product < 0)
        Else
            Return (cross_product > 0)
        End If
    End Function

    ' Find an ear of the polygon and return the indexes
    ' of the points before and after it.
    Private Sub FindEar(ByRef points() As PointF,
        ByRef A As Integer, ByRef B As Integer, ByRef C As Integer)

        ' A, B and C are consecutive with wraparound, and B is the ear tip that RemoveEar drops.
        ' Example with 5 points: A = 4 gives B = 0 and C = 1.
        Dim max As Integer = points.Length - 1

        ' Find an ear.
        For A = 0 To max
            ' Get the point indexes.
            B = A + 1
            If B > max Then B = 0
            C = B + 1
            If C > max Then C = 0

            ' See if the triangle ABC is an ear.
            If FormsEar(points, A, B, C) Then Exit Sub
        Next A
        ' We should never get here.
        Debugger.Break()
    End Sub

    ' Return True if triangle ABC could be an ear of the
    ' polygon defined by the points array.
    ' We already know A-B-C turns the correct direction.
    ' Make sure no other point lies inside A-B-C.
    Private Function FormsEar(ByVal points() As PointF, ByVal A As Integer, ByVal B As Integer, ByVal C As Integer) As Boolean
        ' If A-B-C is not a left turn, then ABC can't be an ear.
        If GetAngle(points(A).X, points(A).Y, points(B).X, points(B).Y, points(C).X, points(C).Y) > 0 Then Return False

        ' Create an array with just the triangle's points.
        Dim tri_pts(2) As PointF
        ' In the order Triangulate sets, a convex B gives a negative angle and a reflex B a
        ' positive one, which the test above rejects. A collinear B (angle 0) passes.
        tri_pts(0) = points(A)
        tri_pts(1) = points(B)
        tri_pts(2) = points(C)

        ' Check the other points to see if they
        ' lie inside triangle A-B-C.
        For i As Integer = 0 To points.Length - 1
            ' Skip the points that make up the triangle.
            If (i = A) OrElse (i = B) OrElse (i = C) Then
            ElseIf PointInPolygon(tri_pts, points(i).X, points(i).Y) Then
                ' PointInPolygon counts any total beyond 0.000001 as inside, so a vertex lying on
                ' an edge of the triangle (total about π) also blocks the ear.
                Return False
            End If
        Next i
        Return True
    End Function

    ' Remove ears from the polygon.
    ' When only 3 points remain, save them as the last triangle and exit.
    Private Sub RemoveEar(ByRef points() As PointF, ByRef triangles() As Triangle)
        ' Find an ear.
        Dim A As Integer
        Dim B As Integer
        Dim C As Integer
        FindEar(points, A, B, C)

        ' Save this ear.
        ReDim Preserve triangles(triangles.Length)
        ' triangles is ByRef, so each ReDim Preserve hands the caller a new array one element
        ' longer.
        triangles(triangles.Length - 1) = New Triangle(points(A), points(B), points(C))

        ' Remove vertex B from the points array.
        RemovePointFromArray(points, B)
    End Sub


    ' Remove the point at index target from the array.
    Private Sub RemovePointFromArray(ByRef points() As PointF, ByVal target As Integer)
        ' Shifts everything after target one place left, then drops the now duplicated last slot.
        ' Example: {P0,P1,P2,P3} with target 1 becomes {P0,P2,P3,P3}, then {P0,P2,P3}.
        Array.Copy(points, target + 1, points, target, points.Length - target - 1)
        ReDim Preserve points(points.Length - 2)
    End Sub

    ' Return the triangles that triangulate the polygon.
    Public Function Triangulate(ByVal points() As PointF) As Triangle()
        ' Copy the points into a new array.
        Dim pts() As PointF = New PointF(points.Length - 1) {}
        ' Working on a copy keeps the caller's points from being reversed or shrunk.
        Array.Copy(points, pts, points.Length)

        ' Make sure the polygon is oriented clockwise.
        OrientPolygonClockwise(pts)

        ' Look for ears.
        Dim triangles() As Triangle = {}
        ' Each pass removes one vertex, so a ring of n distinct vertices yields n - 2 triangles; a
        ' square gives 2. At least three points are needed, since pts(2) is read below.
        While (pts.Length > 3)
            ' Find and remove an ear. The RemoveEar
            ' subroutine adds the ear to the triangles array.
            RemoveEar(pts, triangles)
        End While

        ' Add the last remaining 3 points to the triangles array.
        ReDim Preserve triangles(triangles.Length)
        triangles(triangles.Length - 1) = New Triangle(pts(0), pts(1), pts(2))

        ' Return the triangles.
        Return triangles
    End Function

    ''' <summary>
    ''' Foot of the perpendicular from PickPt to the infinite line through LinePt1 and LinePt2.
    ''' Example: line through (0,0) and (2,2), pick (2,0): Slope 1, PerpSlope -1, b1 0, b2 2, RetX =
    ''' (0 - 2) / (-1 - 1) = 1, RetY = 1.
    ''' </summary>
    Private Function GetPerpLL(ByRef RetX As Double, ByRef RetY As Double, LinePt1 As PNT2D, LinePt2 As PNT2D, PickPt As PNT2D) As Boolean
        Try
            Dim Slope As Double
            Dim PerpSlope As Double 'slope of perpendicular line
            Dim b1 As Double   ' intercept of first line
            Dim b2 As Double   ' intercept of perpendicular line

            ' The vertical test comes first so the slope below never divides by a zero X
            ' difference; only equal X values count as vertical and the foot takes
            ' LinePt1.X.
            If LinePt1.X = LinePt2.X Then
                'first line is vertical
                RetX = LinePt1.X
                RetY = PickPt.Y
                Return True
            End If
            ' An exactly horizontal line would make Slope 0 and -1 / Slope infinite, so it is
            ' handled here.
            If LinePt1.Y = LinePt2.Y Then
                'first line is horizontal
                RetX = PickPt.X
                RetY = LinePt1.Y
                Return True
            End If


            '(can't check for both vert and horiz - one will cause error)
            'calculate slope of known line
            Slope = (LinePt1.Y - LinePt2.Y) / (LinePt1.X - LinePt2.X)

            '  calc slope of prependicular line
            PerpSlope = -1.0 / Slope

            '  calculate b1 - for formula of 1st line 'y=mx+b'
            b1 = LinePt1.Y - Slope * LinePt1.X

            '  calculate b2 - for formula of 2nd (perp) line 'y=mx+b'
            b2 = PickPt.Y - PerpSlope * PickPt.X

            'solve for x at the intercept x1,y1
            RetX = (b1 - b2) / (PerpSlope - Slope)
            RetY = Slope * RetX + b1
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Same perpendicular foot as GetPerpLL, for PointF.
    ''' </summary>
    Private Function GetPerp(ByRef RetX As Double, ByRef RetY As Double, LinePt1 As PointF, LinePt2 As PointF, PickPt As PointF) As Boolean
        Try
            Dim Slope As Double
            Dim PerpSlope As Double 'slope of perpendicular line
            Dim b1 As Double   ' intercept of first line
            Dim b2 As Double   ' intercept of perpendicular line

            If Math.Abs(LinePt1.X - LinePt2.X) < 0.01 Then
                'first line is vertical
                RetX = LinePt1.X
                RetY = PickPt.Y
                Return True
            End If

            If LinePt1.Y = LinePt2.Y Then
                'first line is horizontal
                RetX = PickPt.X
                RetY = LinePt1.Y
                Return True
            End If


            '(can't check for both vert and horiz - one will cause error)
            'calculate slope of known line
            Slope = (LinePt1.Y - LinePt2.Y) / (LinePt1.X - LinePt2.X)

            '  calc slope of prependicular line
            PerpSlope = -1.0 / Slope

            '  calculate b1 - for formula of 1st line 'y=mx+b'
            b1 = LinePt1.Y - Slope * LinePt1.X

            '  calculate b2 - for formula of 2nd (perp) line 'y=mx+b'
            b2 = PickPt.Y - PerpSlope * PickPt.X

            'solve for x at the intercept x1,y1
            RetX = (b1 - b2) / (PerpSlope - Slope)
            RetY = Slope * RetX + b1
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    Private Function PickPointLeft(ByVal argPickPt As PointF, ByVal argStartPt As PointF, ByVal argPerpPT As PointF) As Boolean
        'determines if PickPt is Left of Line formed by argstartpt and argendpt
        'assumes argperppt is between argstartpt and argendpt
        Try
            Dim DiffX1 As Double = argPerpPT.X - argStartPt.X
            Dim DiffY1 As Double = argPerpPT.Y - argStartPt.Y
            Dim DiffX2 As Double = argPickPt.X - argPerpPT.X
            Dim DiffY2 As Double = argPickPt.Y - argPerpPT.Y

            If DiffX1 = 0 And DiffY1 > 0 Then
                'travl north
                If DiffX2 < 0 Then
                    Return True
                Else
                    Return False
                End If
            ElseIf DiffX1 = 0 And DiffY1 < 0 Then
                'travel south
                If DiffX2 > 0 Then
                    Return True
                Else
                    Return False
                End If
            ElseIf DiffY1 = 0 And DiffX1 > 0 Then
                'travel east
                If DiffY2 > 0 Then
                    Return True
                Else
                    Return False
                End If
            ElseIf DiffY1 = 0 And DiffX1 < 0 Then
                'travel west
                If DiffY2 < 0 Then
                    Return True
                Else
                    Return False
                End If
            ElseIf DiffY1 > 0 And DiffX1 > 0 Then
                'travel northeast
                If DiffX2 < 0 And DiffY2 > 0 Then
                    Return True
                Else
                    Return False
                End If
            ElseIf DiffY1 < 0 And DiffX1 > 0 Then
                'travel southeast
                If DiffX2 > 0 And DiffY2 > 0 Then
                    Return True
                Else
                    Return False
                End If
            ElseIf DiffY1 > 0 And DiffX1 < 0 Then
                'travel northwest
                If DiffX2 < 0 And DiffY2 < 0 Then
                    Return True
                Else
                    Return False
                End If
            ElseIf DiffY1 < 0 And DiffX1 < 0 Then
                'travel southwest
                If DiffX2 > 0 And DiffY2 < 0 Then
                    Return True
                Else
                    Return False
                End If
            End If
            Return False

        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Formats decimal degrees as D°MM'S.sss"; the sign goes on the degrees. Example: 10.5 gives
    ''' 10°30'0.000".
    ''' </summary>
    Friend Function DegtoDMS(ByVal dAngle As Double) As String
        On Error Resume Next
        Dim Negative As Boolean
        Dim Seconds As Double, Minutes As Double, Degrees As Double
        Dim intDegrees As Integer
        If dAngle < 0 Then Negative = True
        dAngle = Math.Abs(dAngle)
        Dim pi As Double = Math.PI
        Degrees = Int(dAngle)
        Minutes = (dAngle - Degrees) * 60
        Seconds = (Minutes - Int(Minutes)) * 60
        ' Seconds that would print as 60.000 carry into the minute. Example: 29.99999999 gives
        ' minutes 59.9999994 and seconds 59.99996, shown as 60.000, so this and the minute carry
        ' below make 30°00'0.000".
        If Format(Seconds, "0.000") = "60.000" Then Seconds = 0 : Minutes = Minutes + 1        'Fix rounding issue
        Minutes = Int(Minutes)
        If Format(Minutes, "0") = "60" Then Minutes = 0 : Degrees = Degrees + 1        'Fix rounding issue
        If Negative Then Degrees = -1 * Degrees  'will need to decide further later 
        intDegrees = CInt(Degrees)
        DegtoDMS = If(Negative AndAlso intDegrees = 0, "-", "") & CStr(intDegrees) & CStr(Chr(176))
        DegtoDMS = DegtoDMS & Format(CInt(Minutes), "00") & Chr(39)
        DegtoDMS = DegtoDMS & Format(Seconds, "0.000") & Chr(34)
    End Function
    ''' <summary>
    ''' Formats hours as HH:MM:SS with the same carries as DegtoDMS. Example: 1.5 gives 01:30:00 and
    ''' -1.5 gives -01:30:00; hours above 99 print all their digits.
    ''' </summary>
    Friend Function HourstoHMS(ByVal dHours As Double) As String
        On Error Resume Next
        Dim Negative As Boolean
        Dim Seconds As Double, Minutes As Double, Hours As Double

        If dHours < 0 Then Negative = True
        dHours = Math.Abs(dHours)
        Dim pi As Double = Math.PI
        Hours = Int(dHours)
        Minutes = (dHours - Hours) * 60
        Seconds = (Minutes - Int(Minutes)) * 60
        If Format(Seconds, "00") = "60" Then Seconds = 0 : Minutes = Minutes + 1        'Fix rounding issue
        Minutes = Int(Minutes)
        If Format(Minutes, "0") = "60" Then Minutes = 0 : Hours = Hours + 1        'Fix rounding issue
        If Negative Then Hours = -1 * Hours     'will need to decide further later 

        HourstoHMS = Format(CInt(Hours), "00") & ":"
        HourstoHMS = HourstoHMS & Format(CInt(Minutes), "00") & ":"
        HourstoHMS = HourstoHMS & Format(Seconds, "00")          'dec. sec.

    End Function

End Module
