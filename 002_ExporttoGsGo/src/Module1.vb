Option Strict Off
Option Explicit On
Imports System.Drawing
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Module Module1
    ''' <summary>
    ''' Key string passed to Decrypt by CheckLicenseGo when it reads the authorization file; only
    ''' its first 8 characters are used as the DES key.
    ''' </summary>
    Friend Const g_Key As String = "gps2gis2"
    ''' <summary>
    ''' Earth radii used by GreatCircleDistance to turn a central angle in radians into kilometres
    ''' or miles.
    ''' </summary>
    Private Const C_RADIUS_EARTH_KM As Double = 6371.1
    Private Const C_RADIUS_EARTH_MI As Double = 3958.82
    Private Const C_PI As Double = 3.14159265358979
    Public gvarErr As clsdnErr = New clsdnErr
    ''' <summary>
    ''' Set to False at the start of CheckLicenseGo and to True only when the authorization date is
    ''' still in the future.
    ''' </summary>
    Friend g_IsLicensed As Boolean = False
    ''' <summary>
    ''' Grows line by line through AddtoLog and is never cleared here, so repeated license checks
    ''' append to the same text.
    ''' </summary>
    Friend g_ActivationLog As String = ""
    Friend g_CN As New clsCN
    Friend g_ServerName As String = ""
    Friend g_CWUser As String = ""
    Friend g_CWPwd As String = ""
    Friend g_IxtaVikType As String = "cw"
    Friend g_WebID As String = ""
    Friend g_RootWebIDPath As String = ""

    ''' <summary>
    ''' Double-precision point used by the functions ending in 2, while the others take
    ''' single-precision PointF values.
    ''' </summary>
    Structure PNT2D
        Dim X As Double
        Dim Y As Double
    End Structure

    ''' <summary>
    ''' Appends one line to the activation log; an empty argument adds a blank line, as
    ''' CheckLicenseGo does to separate its entries.
    ''' </summary>
    Friend Sub AddtoLog(ByVal argText As String)
        Try
            g_ActivationLog = g_ActivationLog & argText & vbNewLine
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when the folder exists afterwards, including when it was already there, and
    ''' False when creation throws.
    ''' </summary>
    Friend Function CreateFolder(ByVal argPath As String) As Boolean
        Try
            Directory.CreateDirectory(argPath)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' DES-encrypts the UTF-8 bytes of the text and returns Base64; on any exception it returns the
    ''' exception message, so callers cannot tell failure from cipher text by type.
    ''' </summary>
    Friend Function Encrypt(ByVal strText As String, ByVal strEncrKey As String) As String
        Dim byKey() As Byte
        Dim IV() As Byte = {&H12, &H34, &H56, &H78, &H90, &HAB, &HCD, &HEF}
        Try
            ' DES needs exactly 8 key bytes, so a key whose first 8 characters do not encode to 8
            ' UTF-8 bytes makes CreateEncryptor throw and the message is returned.
            byKey = System.Text.Encoding.UTF8.GetBytes(Mid(strEncrKey, 1, 8))
            Dim inputByteArray() As Byte = Encoding.UTF8.GetBytes(strText)
            Dim des As New DESCryptoServiceProvider()
            Dim ms As New MemoryStream()
            Dim cs As New CryptoStream(ms, des.CreateEncryptor(byKey, IV), System.Security.Cryptography.CryptoStreamMode.Write)
            cs.Write(inputByteArray, 0, inputByteArray.Length)
            cs.FlushFinalBlock()
            Return Convert.ToBase64String(ms.ToArray)
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Reverses Encrypt with the same key rule and IV: Base64 decode, DES decrypt, UTF-8 decode;
    ''' bad Base64 or a wrong key returns the exception message as text.
    ''' </summary>
    Friend Function Decrypt(ByVal strText As String, ByVal sDecrKey As String) As String
        Dim byKey() As Byte
        Dim IV() As Byte = {&H12, &H34, &H56, &H78, &H90, &HAB, &HCD, &HEF}
        Dim inputByteArray(strText.Length) As Byte
        Try
            byKey = System.Text.Encoding.UTF8.GetBytes(Mid(sDecrKey, 1, 8))
            Dim des As New DESCryptoServiceProvider()
            ' Replaces the array sized above, so that earlier allocation never holds data.
            inputByteArray = Convert.FromBase64String(strText)
            Dim ms As New MemoryStream()
            Dim cs As New CryptoStream(ms, des.CreateDecryptor(byKey, IV), CryptoStreamMode.Write)
            cs.Write(inputByteArray, 0, inputByteArray.Length)
            cs.FlushFinalBlock()
            Dim encoding As System.Text.Encoding = System.Text.Encoding.UTF8
            Return encoding.GetString(ms.ToArray)
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Runs the deployment executable from Program Files with the argument signin and blocks until
    ''' it exits; a missing file or start failure is swallowed.
    ''' </summary>
    Friend Sub LaunchSignInTool()
        Try
            Dim toolPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\IxtaVik\GeoSync Go Publish\GsGoDeployment.exe"
            Dim pStartInfo As ProcessStartInfo = New ProcessStartInfo
            pStartInfo.FileName = toolPath
            pStartInfo.Arguments = "signin"
            Dim pProcess As Process = Process.Start(pStartInfo)
            pProcess.WaitForExit()
        Catch ex As Exception
        End Try
    End Sub

    Friend Sub LaunchMediaTool(ByVal argS As String)
        Try
            Dim toolPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\IxtaVik\GeoSync Go Publish\GsGoDeployment.exe"
            Dim pStartInfo As ProcessStartInfo = New ProcessStartInfo
            pStartInfo.FileName = toolPath
            ' The argument is appended directly after the word media, so any separating space must
            ' come from the caller.
            pStartInfo.Arguments = "media" & argS
            Dim pProcess As Process = Process.Start(pStartInfo)
            pProcess.WaitForExit()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Euclidean length between two points, computed by passing them as a two-point path to
    ''' MeasureDistance.
    ''' </summary>
    Friend Function GetDistance(ByVal argPT1 As Drawing.PointF, ByVal argPT2 As Drawing.PointF) As Double
        Dim _pnts(1) As Drawing.PointF
        _pnts(0) = argPT1
        _pnts(1) = argPT2

        Return MeasureDistance(_pnts)

    End Function

    ''' <summary>
    ''' Matches against each column's Caption, case-insensitively, rather than ColumnName; a null
    ''' table makes the loop throw and the function returns False.
    ''' </summary>
    Friend Function DataTableColumnExists(ByVal argDT As Data.DataTable, ByVal argColumnName As String) As Boolean
        Try
            For Each _col As DataColumn In argDT.Columns
                If _col.Caption.ToLower() = argColumnName.ToLower Then
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Splits a path at its last slash or backslash; for C:\a\b.txt the scan finds the separator at
    ''' position 5, giving name b.txt and path C:\a\ with the trailing separator kept.
    ''' </summary>
    Friend Sub GetFileName(ByVal fName As String, ByRef ReturnName As String, ByRef ReturnPath As String)
        Dim index As Integer
        Try

            ' Scans from the end so the last separator wins; if none is found, both ByRef outputs
            ' are left as the caller passed them.
            For index = Len(fName) To 1 Step -1

                If Mid(fName, index, 1) = "\" OrElse Mid(fName, index, 1) = "/" Then
                    ReturnName = Mid(fName, index + 1)

                    ' Substring is zero-based while index is one-based, so taking index characters
                    ' keeps the separator in the path.
                    ReturnPath = fName.Substring(0, index)

                    Exit Sub
                End If
            Next
        Catch ex As Exception
            Debug.WriteLine(ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Reads the encrypted authorization file from the user's Documents folder and returns True
    ''' only when the machine name matches and the stored date is later than now; date parts are
    ''' returned through the ByRef arguments.
    ''' </summary>
    Friend Function CheckLicenseGo(ByRef retName As String, ByRef retMonth As String, ByRef retYear As String, ByRef retType As String, ByRef retDay As String, ByRef retPlan As String) As Boolean
        Dim s As String
        Dim tokens As String()
        Dim _authDate As Date
        AddtoLog("Start Check License...")
        AddtoLog("")
        retMonth = ""
        retYear = ""
        retPlan = ""
        retName = ""
        retType = "machine"
        g_IsLicensed = False
        ' A missing file gives False without touching retDay, which keeps whatever value the
        ' caller passed.
        If File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\GeoSync GO\Manager\_GoTools\GoTools.cfg") Then
            AddtoLog("Authorization File Found...")
            s = Decrypt(File.ReadAllText(Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\GeoSync GO\Manager\_GoTools\GoTools.cfg"), g_Key)
            ' The decrypted text is read as pipe-separated fields: machine name, plan, user name,
            ' expiry date; fewer than four fields make the indexing below throw out of this
            ' function.
            tokens = s.Split(CChar("|"))
            If tokens(0).ToLower <> My.Computer.Name.ToLower Then
                AddtoLog("Computer name does not match... Failed")
                Return False
            End If
            ' Plan defaults to free and becomes basic only when the second field starts with
            ' basic, in any case.
            retName = tokens(2) : retPlan = "free"
            If tokens(1).ToLower.StartsWith("basic") Then retPlan = "basic"
            AddtoLog(retPlan & " GoPlan Found...")
            ' When the fourth field is not a date, no branch returns and the function ends with
            ' its default value False.
            If IsDate(tokens(3)) Then
                _authDate = CType(tokens(3), Date)
                retMonth = Month(_authDate)
                retYear = Year(_authDate)
                retDay = DateAndTime.Day(_authDate)
                ' The expiry date is rebuilt from its month, day and year and compared to the
                ' current time; equal or earlier means expired.
                If Date.Compare(DateTime.Now, CDate(retMonth & "/" & retDay & "/" & retYear)) < 0 Then
                    g_IsLicensed = True
                    AddtoLog("Successful Authorization")
                    Return True
                Else
                    AddtoLog("Authorization Failed...")
                    Return False
                End If
            End If
        Else
            AddtoLog("Authorization file not found")
            Return False
        End If

    End Function

    ''' <summary>
    ''' Sums straight-line segment lengths along the path; (0,0),(3,4) gives 5, and fewer than two
    ''' points give 0.
    ''' </summary>
    Friend Function MeasureDistance(ByVal argPntF() As PointF) As Double
        Dim SegmentLenth As Double = 0
        Dim _totalLength As Double = 0
        Dim index As Integer

        For index = 0 To argPntF.Length - 2
            SegmentLenth = Math.Pow((((argPntF(index).X - argPntF(index + 1).X) ^ 2) + ((argPntF(index).Y - argPntF(index + 1).Y) ^ 2)), 0.5)
            _totalLength = _totalLength + SegmentLenth
        Next

        Return _totalLength


    End Function

    ''' <summary>
    ''' Walks the polyline to the point at half its total length; for (0,0),(4,0),(4,2) the length
    ''' is 6, half is 3, and the first segment already passes 3, giving (3,0).
    ''' </summary>
    Friend Function GetMidPointofPolyline(ByVal points() As PointF) As PointF

        Dim dHalfDist As Double
        Dim dRunDist As Double
        Dim MidPoint As System.Drawing.PointF
        Dim dDist As Double
        Dim dRemain As Double
        Dim i As Integer
        Dim pt1 As PointF, pt2 As PointF
        Dim dPercent As Double, dX As Double, dY As Double

        Try
            dHalfDist = MeasureDistance(points)
            dHalfDist = dHalfDist / 2
            MidPoint = New System.Drawing.PointF

            For i = 0 To points.Length - 2
                dDist = GetDistance(points(i), points(i + 1))
                ' The segment that crosses the halfway mark is interpolated; with dRemain 3 over a
                ' segment of 4, dPercent is 0.75 and X becomes 0 + 4 × 0.75 = 3.
                If dRunDist + dDist > dHalfDist Then
                    pt1 = points(i)
                    pt2 = points(i + 1)

                    dRemain = dHalfDist - dRunDist
                    dPercent = dRemain / dDist

                    dX = pt2.X - pt1.X
                    dX *= dPercent
                    dX = pt1.X + dX

                    dY = pt2.Y - pt1.Y
                    dY *= dPercent
                    dY = pt1.Y + dY

                    MidPoint = New PointF(CSng(dX), CSng(dY))

                    Return MidPoint
                ElseIf dRunDist + dDist = dHalfDist Then
                    pt2 = points(i + 1)
                    dX = pt2.X
                    dY = pt2.Y

                    MidPoint = New PointF(CSng(dX), CSng(dY))
                    Return MidPoint
                Else
                    dRunDist += dDist
                End If
            Next

            ' Reached when there is only one point, so that point is returned.
            Return points(0)

        Catch ex As Exception
            Return points(0)
        End Try
    End Function

    ''' <summary>
    ''' Computes the area-weighted centroid with the signed-area formula; the loop does not wrap, so
    ''' the ring must repeat its first point at the end to be closed.
    ''' </summary>
    Public Function FindCentroid2(ByVal points As PNT2D()) As PNT2D
        Dim mypt As PNT2D
        Dim nDouble As Double
        Dim totalArea As Double
        mypt.X = 0
        mypt.Y = 0
        nDouble = 0
        For i As Integer = 0 To points.Length - 2
            nDouble = (points(i).X * points(i + 1).Y - points(i + 1).X * points(i).Y)
            mypt.X += (points(i).X + points(i + 1).X) * nDouble
            mypt.Y += (points(i).Y + points(i + 1).Y) * nDouble
            totalArea += nDouble
        Next
        ' Signed area is half the summed cross terms, so it is negative for clockwise rings, which
        ' the division below cancels out.
        totalArea /= 2

        mypt.X /= 6 * totalArea
        mypt.Y /= 6 * totalArea

        ' A centroid outside the shape, as can happen for concave polygons, is replaced by the
        ' first vertex so the label point stays on the polygon.
        If Not PointInPolygon2(points, mypt.X, mypt.Y) Then
            mypt.X = points(0).X
            mypt.Y = points(0).Y
        End If
        Return mypt
    End Function

    ''' <summary>
    ''' Double-precision counterpart of GetDistance, measured through MeasureDistance2.
    ''' </summary>
    Friend Function GetDistance2(ByVal argPT1 As PNT2D, ByVal argPT2 As PNT2D) As Double
        Dim _pnts(1) As PNT2D
        _pnts(0) = argPT1
        _pnts(1) = argPT2

        Return MeasureDistance2(_pnts)

    End Function

    ''' <summary>
    ''' Shoelace area that wraps the last vertex to the first; for the unit square
    ''' (0,0),(1,0),(1,1),(0,1) the two sums are 2 and 0, giving 1.
    ''' </summary>
    Public Function GetArea2(ByVal argPnts() As Drawing.PointF) As Single
        Try
            Dim myValue As Double
            Dim myValue2 As Double

            Dim nPnts As Integer = argPnts.Length
            For i As Integer = 0 To nPnts - 1
                If i < (nPnts - 1) Then
                    myValue += argPnts(i).X * argPnts(i + 1).Y
                Else
                    myValue += argPnts(i).X * argPnts(0).Y
                End If
            Next
            For i As Integer = 0 To nPnts - 1
                If i < (nPnts - 1) Then
                    myValue2 += argPnts(i + 1).X * argPnts(i).Y
                Else
                    myValue2 += argPnts(0).X * argPnts(i).Y
                End If
            Next
            ' An exception returns Nothing, which becomes 0 for a Single result.
            Return Math.Abs(myValue - myValue2) / 2
        Catch ex As Exception
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' Projects longitude/latitude points to UTM metres and applies the shoelace formula, then
    ''' scales square metres to square feet.
    ''' </summary>
    Public Function GetArea2LL2(ByVal argPnts() As PNT2D) As Single
        Try
            Dim myValue As Double
            Dim myValue2 As Double
            Dim _nPnts As Integer
            ' Cloning the structure array copies the point values, so the caller's
            ' longitude/latitude array is not overwritten by the projection.
            Dim tPnts() As PNT2D = DirectCast(argPnts.Clone, PNT2D())
            'Convert LL to UTM
            For i = 0 To tPnts.Length - 1
                Dim _NewP As PNT2D = ProjectLLtoUTM2(tPnts(i))
                tPnts(i).X = _NewP.X : tPnts(i).Y = _NewP.Y
            Next
            _nPnts = tPnts.Length
            For i As Integer = 0 To _nPnts - 1
                If i < (_nPnts - 1) Then
                    myValue += tPnts(i).X * tPnts(i + 1).Y
                Else
                    myValue += tPnts(i).X * tPnts(0).Y
                End If
            Next
            For i As Integer = 0 To _nPnts - 1
                If i < (_nPnts - 1) Then
                    myValue2 += tPnts(i + 1).X * tPnts(i).Y
                Else
                    myValue2 += tPnts(0).X * tPnts(i).Y
                End If
            Next
            Return Math.Abs(myValue - myValue2) / 2 * 10.7639104 'm2 to ft2
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Same halfway walk as GetMidPointofPolyline but kept in double precision with PNT2D points.
    ''' </summary>
    Public Function GetMidPointofPolyline2(ByVal points() As PNT2D) As PNT2D

        Dim dHalfDist As Double
        Dim dRunDist As Double
        Dim MidPoint As PNT2D
        Dim dDist As Double
        Dim dRemain As Double
        Dim i As Integer
        Dim pt1 As PNT2D, pt2 As PNT2D
        Dim dPercent As Double, dX As Double, dY As Double

        Try
            dHalfDist = MeasureDistance2(points)
            dHalfDist = dHalfDist / 2


            For i = 0 To points.Length - 2
                dDist = GetDistance2(points(i), points(i + 1))
                If dRunDist + dDist > dHalfDist Then
                    pt1 = points(i)
                    pt2 = points(i + 1)

                    dRemain = dHalfDist - dRunDist
                    dPercent = dRemain / dDist

                    dX = pt2.X - pt1.X
                    dX *= dPercent
                    dX = pt1.X + dX

                    dY = pt2.Y - pt1.Y
                    dY *= dPercent
                    dY = pt1.Y + dY
                    MidPoint.X = dX
                    MidPoint.Y = dY
                    Return MidPoint
                ElseIf dRunDist + dDist = dHalfDist Then
                    pt2 = points(i + 1)
                    dX = pt2.X
                    dY = pt2.Y
                    MidPoint.X = dX
                    MidPoint.Y = dY
                    Return MidPoint
                Else
                    dRunDist += dDist
                End If
            Next

            Return points(0)

        Catch ex As Exception
            Return points(0)
        End Try
    End Function
    ''' <summary>
    ''' Treats each vertex pair as seen from (X, Y); angle sums are about ±2π inside and near 0
    ''' outside, and 6 sits just below 2π to absorb rounding.
    ''' </summary>
    Public Function PointInPolygon2(ByVal points() As PNT2D, ByVal X As Double, ByVal Y As Double) As Boolean
        ' Return the sum of the angles made between the 
        ' point and the other points. This will be +/- 2 * PI if the
        ' point is in the polygon and close to zero if the point
        ' is outside the polygon.
        Dim nPoints As Integer = points.Length - 1

        ' Starts with the closing edge from the last vertex back to the first, so the ring does
        ' not need a repeated end point.
        Dim total As Double =
            GetAngle(points(nPoints).X, points(nPoints).Y, _
                X, Y, _
                points(0).X, points(0).Y)

        For i As Integer = 0 To nPoints - 1
            total += GetAngle(points(i).X, points(i).Y, _
                X, Y, _
                points(i + 1).X, points(i + 1).Y)
        Next i

        ' The total should be +/- 2 * PI or 2 * -Pi.
        Return (Math.Abs(total) > 6)
    End Function
    ''' <summary>
    ''' Double-precision counterpart of MeasureDistance, in the same planar units as the input.
    ''' </summary>
    Friend Function MeasureDistance2(ByVal argPntF() As PNT2D) As Double
        Dim SegmentLenth As Double = 0
        Dim _totalLength As Double = 0
        Dim index As Integer

        For index = 0 To argPntF.Length - 2
            SegmentLenth = Math.Pow((((argPntF(index).X - argPntF(index + 1).X) ^ 2) + ((argPntF(index).Y - argPntF(index + 1).Y) ^ 2)), 0.5)
            _totalLength = _totalLength + SegmentLenth
        Next

        Return _totalLength


    End Function
    ''' <summary>
    ''' Shoelace area for PNT2D points in their own planar units, with the same wrap-around and
    ''' zero-on-error behaviour as GetArea2.
    ''' </summary>
    Public Function GetArea2D(ByVal argPnts() As PNT2D) As Single
        Try
            Dim myValue As Double
            Dim myValue2 As Double

            Dim nPnts As Integer = argPnts.Length
            For i As Integer = 0 To nPnts - 1
                If i < (nPnts - 1) Then
                    myValue += argPnts(i).X * argPnts(i + 1).Y
                Else
                    myValue += argPnts(i).X * argPnts(0).Y
                End If
            Next
            For i As Integer = 0 To nPnts - 1
                If i < (nPnts - 1) Then
                    myValue2 += argPnts(i + 1).X * argPnts(i).Y
                Else
                    myValue2 += argPnts(0).X * argPnts(i).Y
                End If
            Next
            Return Math.Abs(myValue - myValue2) / 2
        Catch ex As Exception
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' X is read as longitude and Y as latitude; the result holds easting in X and northing in Y.
    ''' </summary>
    Friend Function ProjectLLtoUTM2(ByVal argLL As PNT2D) As PNT2D
        Dim lat As New GPS.Coordinate(argLL.Y, GPS.CoordinateType.Latitude)
        Dim lon As New GPS.Coordinate(argLL.X, GPS.CoordinateType.Longitude)
        Dim newP As PNT2D
        Dim newUTM As New GPS.UTM(lat, lon)
        newP.X = newUTM.Easting : newP.Y = newUTM.Northing
        Return newP
    End Function
    ''' <summary>
    ''' Same projection as ProjectLLtoUTM2, but the easting and northing are narrowed to Single by
    ''' PointF.
    ''' </summary>
    Friend Function ProjectLLtoUTM(ByVal argLL As PointF) As PointF
        Dim lat As New GPS.Coordinate(argLL.Y, GPS.CoordinateType.Latitude)
        Dim lon As New GPS.Coordinate(argLL.X, GPS.CoordinateType.Longitude)
        Dim newP As PointF
        Dim newUTM As New GPS.UTM(lat, lon)
        newP = New PointF(newUTM.Easting, newUTM.Northing)
        Return newP
    End Function

    ''' <summary>
    ''' Haversine distance: the central angle is 2·asin of the root of the squared half-angle sines,
    ''' then scaled by the chosen Earth radius.
    ''' </summary>
    Friend Function GreatCircleDistance(ByVal Latitude1 As Double, ByVal Longitude1 As Double, _
           ByVal Latitude2 As Double, ByVal Longitude2 As Double, ByVal ValuesAsDecimalDegrees As Boolean, _
           ByVal ResultAsMiles As Boolean) As Double
        Dim lat1 As Double
        Dim lat2 As Double
        Dim long1 As Double
        Dim long2 As Double
        Dim degreesToRadians As Long

        If ValuesAsDecimalDegrees Then
            degreesToRadians = 1
        Else
            degreesToRadians = 24
        End If

        'Convert Degrees to Radians
        lat1 = (Latitude1 * degreesToRadians) / 180 * C_PI
        lat2 = (Latitude2 * degreesToRadians) / 180 * C_PI
        long1 = (Longitude1 * degreesToRadians) / 180 * C_PI
        long2 = (Longitude2 * degreesToRadians) / 180 * C_PI
        ' Points that are equal give an inner value of 0 and a distance of 0; antipodal points
        ' give 1 and an angle of π.
        Dim distance As Double = 2 * ArcSin(Math.Sqrt(Math.Pow(Math.Sin((lat1 - lat2) / 2), 2) + _
                Math.Cos(lat1) * Math.Cos(lat2) * (Math.Pow(Math.Sin((long1 - long2) / 2), 2))))

        If ResultAsMiles Then
            Return (distance * C_RADIUS_EARTH_MI)
        Else
            Return (distance * C_RADIUS_EARTH_KM)
        End If

    End Function
    ''' <summary>
    ''' Arcsine through the identity asin x = atan(x / √(1 − x²)); at x = 1 the division yields
    ''' infinity and Atan returns π/2.
    ''' </summary>
    Friend Function ArcSin(ByVal X As Double) As Double
        Return Math.Atan(X / Math.Sqrt(-X * X + 1))
    End Function

    ''' <summary>
    ''' Sums great-circle lengths between consecutive longitude/latitude points in miles, with X as
    ''' longitude and Y as latitude.
    ''' </summary>
    Friend Function MeasureDistanceLL2(ByVal argPntF() As PNT2D) As Double
        Dim _pntF1 As PNT2D
        Dim _pnF2 As PNT2D
        Dim distance As Double = 0 'Miles
        Dim _totalLength As Double = 0
        Dim index As Integer

        For index = 0 To argPntF.Length - 2
            _pntF1 = argPntF(index)
            _pnF2 = argPntF(index + 1)

            distance = GreatCircleDistance(_pntF1.Y, _pntF1.X, _pnF2.Y, _pnF2.X, True, True)

            _totalLength = _totalLength + distance
        Next

        ' 5280 feet per mile converts the mile total to feet.
        Return _totalLength * 5280  'Return line distance in feet

    End Function

    ''' <summary>
    ''' Z component of BA × BC with B as the shared vertex; positive when C lies counter-clockwise
    ''' from A around B.
    ''' </summary>
    Function CrossProductLength(ByVal Ax As Double, ByVal Ay As Double, ByVal Bx As Double, ByVal By As Double, ByVal Cx As Double, ByVal Cy As Double) As Double
        ' Get the vectors' coordinates.
        Dim BAx As Double = Ax - Bx
        Dim BAy As Double = Ay - By
        Dim BCx As Double = Cx - Bx
        Dim BCy As Double = Cy - By

        ' Calculate the Z coordinate of the cross product.
        Return (BAx * BCy - BAy * BCx)
    End Function

    ''' <summary>
    ''' Dot product of BA and BC with B as the shared vertex, used with the cross product to find
    ''' the angle at B.
    ''' </summary>
    Private Function DotProduct(ByVal Ax As Double, ByVal Ay As Double, ByVal Bx As Double, ByVal By As Double, ByVal Cx As Double, ByVal Cy As Double) As Double
        ' Get the vectors' coordinates.
        Dim BAx As Double = Ax - Bx
        Dim BAy As Double = Ay - By
        Dim BCx As Double = Cx - Bx
        Dim BCy As Double = Cy - By

        ' Calculate the dot product.
        Return (BAx * BCx + BAy * BCy)
    End Function

    ''' <summary>
    ''' Atan2 of cross and dot gives the signed angle at B from BA to BC in the range −π to π, which
    ''' PointInPolygon2 sums.
    ''' </summary>
    Function GetAngle(ByVal Ax As Double, ByVal Ay As Double, ByVal Bx As Double, ByVal By As Double, ByVal Cx As Double, ByVal Cy As Double) As Double
        ' Get the dot product.
        Dim dot_product As Double = DotProduct(Ax, Ay, Bx, By, Cx, Cy)

        ' Get the cross product.
        Dim cross_product As Double = CrossProductLength(Ax, Ay, Bx, By, Cx, Cy)

        ' Calculate the angle.
        Return Math.Atan2(cross_product, dot_product)
    End Function
End Module
